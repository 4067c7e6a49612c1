Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Imports System.Drawing
Imports System.Windows.Forms


Namespace PVscout.Gestellsystem.SelraRio
Public Class GeneratorEinheitControl
    Inherits BasisEinheit

    Dim m_LinkerNachbar As GeneratorEinheitControl
    Dim m_RechterNachbar As GeneratorEinheitControl
    Dim m_ObererNachbar As GeneratorEinheitControl
    Dim m_UntererNachbar As GeneratorEinheitControl

    ' ID's der Nachbarn, für Einlese-Prozess
    Dim m_ID_LinkerNachbar As Integer
    Dim m_ID_RechterNachbar As Integer
    Dim m_ID_ObererNachbar As Integer
    Dim m_ID_UntererNachbar As Integer

    ' A unit the system lays anew takes the next free unit number.
    Public Sub New(ByVal pvmodule As IList(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul)))
        Me.New(getNextID(), pvmodule, zusammenhaengendeElemente)
    End Sub

    Sub New(ByVal id As Integer, ByVal pvmodule As IList(Of PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of PVModul)))
        MyBase.New(id, pvmodule, zusammenhaengendeElemente)

        ' Instanziieren von Nachbarn, die danach Importiert werden sollen
        m_LinkerNachbar = LinkerNachbar
        m_RechterNachbar = RechterNachbar
        m_ObererNachbar = ObererNachbar
        m_UntererNachbar = UntererNachbar
    End Sub

#Region "Setzen von Nachbarn"
    ''' <summary>
    ''' Setting an ID does not change the neighbour reference. The reference is only replaced when
    ''' NachEinlesenAufrufen runs.
    ''' </summary>
    Friend WriteOnly Property ID_LinkerNachbar As Integer
        Set(value As Integer)
            ' Berechnung zurücksetzen
            m_ObjekteInitialisiert = False

            ' Setzen
            m_ID_LinkerNachbar = value
        End Set
    End Property

    Friend WriteOnly Property ID_RechterNachbar As Integer
        Set(value As Integer)
            ' Berechnung zurücksetzen
            m_ObjekteInitialisiert = False

            ' Setzen
            m_ID_RechterNachbar = value
        End Set
    End Property

    Friend WriteOnly Property ID_ObererNachbar As Integer
        Set(value As Integer)
            ' Berechnung zurücksetzen
            m_ObjekteInitialisiert = False

            ' Setzen
            m_ID_ObererNachbar = value
        End Set
    End Property

    Friend WriteOnly Property ID_UntererNachbar As Integer
        Set(value As Integer)
            ' Berechnung zurücksetzen
            m_ObjekteInitialisiert = False

            ' Setzen
            m_ID_UntererNachbar = value
        End Set
    End Property
#End Region

    Public Property LinkerNachbar As GeneratorEinheitControl
        Get
            Return m_LinkerNachbar
        End Get
        Set(value As GeneratorEinheitControl)
            m_LinkerNachbar = value
        End Set
    End Property
    Public Property RechterNachbar As GeneratorEinheitControl
        Get
            Return m_RechterNachbar
        End Get
        Set(value As GeneratorEinheitControl)
            m_RechterNachbar = value
        End Set
    End Property
    Public Property ObererNachbar As GeneratorEinheitControl
        Get
            Return m_ObererNachbar
        End Get
        Set(value As GeneratorEinheitControl)
            m_ObererNachbar = value
        End Set
    End Property
    Public Property UntererNachbar As GeneratorEinheitControl
        Get
            Return m_UntererNachbar
        End Get
        Set(value As GeneratorEinheitControl)
            m_UntererNachbar = value
        End Set
    End Property

#Region "getter"
    ''' <summary>
    ''' These checks test the object references, not the stored IDs. Before NachEinlesenAufrufen has
    ''' run after loading, they return False even when a neighbour ID was set.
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
#End Region

    ''' <summary>
    ''' Neighbour links are rebuilt here from the IDs stored during loading. Only units referenced
    ''' by the passed modules can be found, so a neighbour whose modules are not in this list stays
    ''' Nothing.
    ''' </summary>
    Public Overrides Sub NachEinlesenAufrufen(ByVal pvmodule As IEnumerable(Of PVModul))
        MyBase.NachEinlesenAufrufen(pvmodule)

        ' Alle geladen Elemente eines Gestellsystems in eine Liste aufnehmen
        Dim einlesungselemente As New List(Of GeneratorEinheitControl)
        Dim temp_element As GeneratorEinheitControl
        For Each pv As PVModul In pvmodule
            ' pv im Control-Namespace
            If TypeOf pv.PvGeneratorEinheit Is GeneratorEinheitControl Then
                ' Element (welches Base-Klasse aller PVmodul-Gestellsystemen ist)
                ' in das Gestellsystem-Element casten
                temp_element = CType(pv.PvGeneratorEinheit, GeneratorEinheitControl)

                ' Element nicht doppelt einfügen (mehrere Module mit gleichen Gestellsystem-Element)
                If Not einlesungselemente.Contains(temp_element) Then
                    einlesungselemente.Add(temp_element)
                End If
            End If
        Next

        ' Setzen der Nachbarn nach Einlesung
        If m_ID_LinkerNachbar > 0 OrElse m_ID_RechterNachbar > 0 OrElse m_ID_ObererNachbar > 0 OrElse m_ID_UntererNachbar > 0 Then
            m_ObjekteInitialisiert = True
        End If
        m_LinkerNachbar = findeEinheit(m_ID_LinkerNachbar, einlesungselemente)
        m_RechterNachbar = findeEinheit(m_ID_RechterNachbar, einlesungselemente)
        m_ObererNachbar = findeEinheit(m_ID_ObererNachbar, einlesungselemente)
        m_UntererNachbar = findeEinheit(m_ID_UntererNachbar, einlesungselemente)

    End Sub

    ''' <summary>
    ''' Each control module is mapped to its data module by position. The order of PV_Module and of
    ''' each group list is kept.
    ''' </summary>
    Public Overrides Function getData(ByVal pvmodule As IEnumerable(Of Data.PVModul)) As Data.IGeneratoreinheit
        ' Instanziieren
        Dim mydata As GeneratorEinheitData

        ' Alle PVModule mit der genauen Instanz
        ' Also Data-PVModul deren PvGeneratorEinheit die Instanz des Eltern-Objektes oder als
        ' Nachfahren der jeweiligen Hierarchie
        ' In Instanz-Liste aufnehmen
        Dim instanzModule As New List(Of Data.PVModul)
        For Each mymodul As Controls.PVModul In Me.PV_Module
            instanzModule.Add(findeModul(mymodul, pvmodule))
        Next

        ' Liste für zusammenhängende Elemente instanzieren
        Dim zusammenhaengendeElemente As New List(Of IList(Of Data.PVModul))
        For Each zusammenhangsliste In Me.ZusammengehoerigeElemente
            ' Erzeuge Liste an den Enden der Liste, wo die zusammenhängenden Elemente liegen
            zusammenhaengendeElemente.Add(New List(Of Data.PVModul))
            For Each mymodul As Controls.PVModul In zusammenhangsliste
                ' Always fills the list appended just above, so each group keeps its own list.
                zusammenhaengendeElemente.Item(zusammenhaengendeElemente.Count - 1).Add(findeModul(mymodul, pvmodule))
            Next
        Next

        ' Erzeuge Generatoreinheit-Daten-Instanz
        mydata = New GeneratorEinheitData(ID, instanzModule, zusammenhaengendeElemente)

        ' Setzen der vererbten Eigenschaft 'PvGeneratorEinheit' der Pv-daten-Instanzen auf die
        ' Generatorelement-Instanz
        For Each mydatamodul As Data.PVModul In instanzModule
            ' Sets the back-reference so every data module points to the new data unit rather than
            ' to a control.
            mydatamodul.PvGeneratorEinheit = mydata
        Next

        ' Setzen der Nachbarn
        ' Bedingungen:      Erst jetzt und hier, da Nachbarn ansonsten noch nicht initialisiert
        '                   Vorraussetzung zum verlinken der Nachbarn untereinander
        mydata.ID_LinkerNachbar = getNachbarID(Me.LinkerNachbar)
        mydata.ID_RechterNachbar = getNachbarID(Me.RechterNachbar)
        mydata.ID_ObererNachbar = getNachbarID(Me.ObererNachbar)
        mydata.ID_UntererNachbar = getNachbarID(Me.UntererNachbar)

        ' Rückgabe
        Return mydata
    End Function

    ''' <summary>
    ''' The first matching data module wins. If none matches, this throws, which makes getData fail
    ''' for the whole unit.
    ''' </summary>
    Private Function findeModul(ByVal pvmodul As Controls.PVModul, ByVal pvmodule As IEnumerable(Of Data.PVModul)) As Data.PVModul
        For Each mypvmodul In pvmodule
            If entsprechen_Module_einander(pvmodul, mypvmodul) Then
                Return mypvmodul
            End If
        Next

        Throw New Exception("Module im linked Modullist nicht gefunden")
    End Function

    ''' <summary>
    ''' -1 marks "no neighbour". findeEinheit ignores every ID of 0 or below, so a link only
    ''' survives a save and reload when the neighbour's ID is positive.
    ''' </summary>
    Private Function getNachbarID(ByVal nachbar As GeneratorEinheitControl) As Integer
        If Not nachbar Is Nothing Then
            Return nachbar.ID
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' IDs of 0 or below, including the -1 written by getNachbarID, skip the search and return
    ''' Nothing without touching m_ObjekteInitialisiert. A positive ID that is not found clears the
    ''' flag, which NachEinlesenAufrufen sets beforehand, so an unresolved neighbour leaves it False.
    ''' </summary>
    Private Function findeEinheit(ByVal p_ID_Nachbar As Integer, ByVal einheiten As List(Of GeneratorEinheitControl)) As GeneratorEinheitControl
        ' finde Nachbar Element aus id
        Dim nachbar As GeneratorEinheitControl = Nothing

        ' Suche Standartnummer auslassen
        If p_ID_Nachbar > 0 Then
            For Each item In einheiten
                If item.ID = p_ID_Nachbar Then
                    nachbar = item

                    Exit For
                End If
            Next
            If nachbar Is Nothing Then m_ObjekteInitialisiert = False
        End If

        ' Rückgabe
        Return nachbar
    End Function


    ''' <summary>
    ''' Matches by geometry only, never by ID. The data corners are in metres and the control edges
    ''' in cm, so both are scaled to mm. Y is flipped against the roof's bottom edge, e.g.
    ''' RoofBottom_mm 5000 and Bottom_cm 400 give 5000 - 4000 = 1000 mm. All four edges must agree
    ''' within 100 mm.
    ''' </summary>
    Private Shared Function entsprechen_Module_einander(pvmodul_ctrl As Object, pvmodul_data As Object) As Boolean
        ' Vergleich
        Dim min_x_in_mm As Double = Double.MaxValue
        Dim max_x_in_mm As Double = Double.MinValue
        Dim min_y_in_mm As Double = Double.MaxValue
        Dim max_y_in_mm As Double = Double.MinValue

        For Each eckpunkt_mm In CType(pvmodul_data, Galnelio.Dachzeichnung.Data.Item).ListeEckpunkteVonLinksUnten_m
            min_x_in_mm = Math.Min(min_x_in_mm, eckpunkt_mm.X * 1000)
            max_x_in_mm = Math.Max(max_x_in_mm, eckpunkt_mm.X * 1000)

            min_y_in_mm = Math.Min(min_y_in_mm, eckpunkt_mm.Y * 1000)
            max_y_in_mm = Math.Max(max_y_in_mm, eckpunkt_mm.Y * 1000)
        Next

        Dim left_In_mm As Double = CType(pvmodul_ctrl, Controls.PVModul).Left_cm * 10
        Dim right_In_mm As Double = CType(pvmodul_ctrl, Controls.PVModul).Right_cm * 10

        Dim bottom_In_mm As Double = CType(pvmodul_ctrl, Controls.Item).parentRoofElemente.RoofBottom_mm - CType(pvmodul_ctrl, Controls.PVModul).Bottom_cm * 10
        Dim top_In_mm As Double = CType(pvmodul_ctrl, Controls.Item).parentRoofElemente.RoofBottom_mm - CType(pvmodul_ctrl, Controls.PVModul).Top_cm * 10

        ' Prüfen, ob Module einander entsprechen (kein IDcheck)
        If ungefaehrGleich(min_x_in_mm, left_In_mm, 100) AndAlso ungefaehrGleich(max_x_in_mm, right_In_mm, 100) AndAlso _
                ungefaehrGleich(min_y_in_mm, bottom_In_mm, 100) AndAlso ungefaehrGleich(max_y_in_mm, top_In_mm, 100) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Strictly less than, so a difference exactly equal to sig counts as unequal. For example,
    ''' 1200 vs 1210 with sig 100 gives 10 &lt; 100, which counts as equal.
    ''' </summary>
    Private Shared Function ungefaehrGleich(p1 As Double, p2 As Double, Optional sig As Double = 0.1) As Boolean
        Return Math.Abs(p1 - p2) < sig
    End Function

    ''' <summary>
    ''' Corner order is top-left, bottom-left, bottom-right, top-right, all in cm. Code reading this
    ''' array by index depends on that order.
    ''' </summary>
    Public Overrides ReadOnly Property Eckpunkte_cm As System.Drawing.PointF()
        Get
            ' Linke Punkte
            Dim linkeOberenEcke As New PointF(Me.Left_cm, Me.Top_cm)
            Dim linkeUnteneEcke As New PointF(Me.Left_cm, Me.Bottom_cm)
            ' Rechte Punkte
            Dim rechteUnterenEcke As New PointF(Me.Right_cm, Me.Bottom_cm)
            Dim rechteOberenEcke As New PointF(Me.Right_cm, Me.Top_cm)

            ' Eckpunktarray instansieren
            Dim points(3) As PointF
            ' Links oben
            points(0) = linkeOberenEcke
            ' Links unten
            points(1) = linkeUnteneEcke
            ' Rechts unten
            points(2) = rechteUnterenEcke
            ' Rechts oben
            points(3) = rechteOberenEcke

            ' Rückgabe
            Return points
        End Get
    End Property

End Class


End Namespace
