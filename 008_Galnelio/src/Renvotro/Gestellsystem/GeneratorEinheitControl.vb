' A generator unit on the roof drawing that groups PV modules and links to up to four neighbouring
' units (left, right, top, bottom). After loading, neighbours exist only as IDs;
' NachEinlesenAufrufen must run after the ID setters to turn them into control references, and the
' m_ObjekteInitialisiert flag records whether that worked. getData goes the other way: it pairs
' each control module with a data module by comparing positions within 100 mm, builds a
' GeneratorEinheitData and writes neighbour IDs back, using -1 for none. Eckpunkte_cm gives the
' unit's outline from its edges.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Renvotro.Gestellsystem
Public Class GeneratorEinheitControl
    Inherits Galnelio.Dachzeichnung.Controls.BasisEinheit

    ''' <summary>
    ''' Resolved neighbour references; Nothing means no neighbour on that side, which is what the
    ''' hat... properties test.
    ''' </summary>
    Private m_LinkerNachbar As GeneratorEinheitControl
    Private m_RechterNachbar As GeneratorEinheitControl
    Private m_ObererNachbar As GeneratorEinheitControl
    Private m_UntererNachbar As GeneratorEinheitControl
    ''' <summary>
    ''' Neighbour IDs held between loading and NachEinlesenAufrufen; only values above zero are ever
    ''' looked up, so zero or -1 both mean no neighbour.
    ''' </summary>
    Private m_ID_LinkerNachbar As Integer
    Private m_ID_RechterNachbar As Integer
    Private m_ID_ObererNachbar As Integer
    Private m_ID_UntererNachbar As Integer

    ' A unit the system lays anew takes the next free unit number.
    Public Sub New(ByVal pvmodule As IList(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul)))
        Me.New(getNextID(), pvmodule, zusammenhaengendeElemente)
    End Sub

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    Public Sub New(id As Integer, pvmodule As IList(Of Galnelio.Dachzeichnung.Controls.PVModul), zusammenhaengendeElemente As IList(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul)))
        MyBase.New(id, pvmodule, zusammenhaengendeElemente)

        'wird von der Oberklasse nicht gefüllt
        m_LinkerNachbar = Me.LinkerNachbar
        m_RechterNachbar = Me.RechterNachbar
        m_ObererNachbar = Me.ObererNachbar
        m_UntererNachbar = Me.UntererNachbar

    End Sub

    ''' <summary>
    ''' Any new ID clears m_ObjekteInitialisiert, marking the object references as stale until
    ''' NachEinlesenAufrufen resolves the IDs again.
    ''' </summary>
    Friend WriteOnly Property ID_LinkerNachbar() As Integer
        Set(value As Integer)
            m_ObjekteInitialisiert = False
            m_ID_LinkerNachbar = value
        End Set
    End Property
    Friend WriteOnly Property ID_RechterNachbar() As Integer
        Set(value As Integer)
            m_ObjekteInitialisiert = False
            m_ID_RechterNachbar = value
        End Set
    End Property
    Friend WriteOnly Property ID_ObererNachbar() As Integer
        Set(value As Integer)
            m_ObjekteInitialisiert = False
            m_ID_ObererNachbar = value
        End Set
    End Property
    Friend WriteOnly Property ID_UntererNachbar() As Integer
        Set(value As Integer)
            m_ObjekteInitialisiert = False
            m_ID_UntererNachbar = value
        End Set
    End Property


    ''' <summary>
    ''' The setter changes only the object link, not the stored ID, and does not set the opposite
    ''' link on the neighbour, so a symmetric relation must be set from both sides.
    ''' </summary>
    Public Overloads Property LinkerNachbar() As GeneratorEinheitControl
        Set(ByVal value As GeneratorEinheitControl)
            m_LinkerNachbar = value
        End Set
        Get
            Return m_LinkerNachbar
        End Get
    End Property

    Public Overloads Property RechterNachbar() As GeneratorEinheitControl
        Set(ByVal value As GeneratorEinheitControl)
            m_RechterNachbar = value
        End Set
        Get
            Return m_RechterNachbar
        End Get
    End Property
    Public Overloads Property ObererNachbar() As GeneratorEinheitControl
        Set(ByVal value As GeneratorEinheitControl)
            m_ObererNachbar = value
        End Set
        Get
            Return m_ObererNachbar
        End Get
    End Property

    Public Overloads Property UntererNachbar() As GeneratorEinheitControl
        Set(ByVal value As GeneratorEinheitControl)
            m_UntererNachbar = value
        End Set
        Get
            Return m_UntererNachbar
        End Get
    End Property



    ''' <summary>
    ''' True once a neighbour reference is set on that side, whether by the setter or by
    ''' NachEinlesenAufrufen.
    ''' </summary>
    Public ReadOnly Property hatLinkenNachbar As Boolean
        Get
            Return LinkerNachbar IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property hatRechtenNachbar As Boolean
        Get
            Return RechterNachbar IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property hatOberenNachbar As Boolean
        Get
            Return ObererNachbar IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property hatUnterenNachbar As Boolean
        Get
            Return UntererNachbar IsNot Nothing
        End Get
    End Property


    Public Overrides Sub NachEinlesenAufrufen(pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Controls.PVModul))
        MyBase.NachEinlesenAufrufen(pvmodule)

        ' Neighbours can only be resolved to units that own at least one of the passed modules,
        ' because only those units are collected here.
        Dim einheiten As New List(Of GeneratorEinheitControl)
        Dim generatorEinheit As GeneratorEinheitControl

        For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In pvmodule
            ' Modules with no unit or a unit of another type fail the TypeOf test and are skipped.
            If TypeOf (pv.PvGeneratorEinheit) Is GeneratorEinheitControl Then
                generatorEinheit = CType(pv.PvGeneratorEinheit, GeneratorEinheitControl)
                ' A unit spanning many modules would otherwise be added once per module; the list
                ' keeps each unit once.
                If Not einheiten.Contains(generatorEinheit) Then
                    einheiten.Add(CType(pv.PvGeneratorEinheit, GeneratorEinheitControl))
                End If
            End If
        Next

        'Benachbarte Einheiten ermitteln
        If Me.m_ID_LinkerNachbar > 0 OrElse Me.m_ID_RechterNachbar > 0 OrElse Me.m_ID_ObererNachbar > 0 OrElse Me.m_ID_UntererNachbar > 0 Then
            m_ObjekteInitialisiert = True
        End If
        m_LinkerNachbar = findeEinheit(Me.m_ID_LinkerNachbar, einheiten)
        m_RechterNachbar = findeEinheit(Me.m_ID_RechterNachbar, einheiten)
        m_ObererNachbar = findeEinheit(Me.m_ID_ObererNachbar, einheiten)
        m_UntererNachbar = findeEinheit(Me.m_ID_UntererNachbar, einheiten)

    End Sub

    ''' <summary>
    ''' Gibt die Datenstruktur zurück
    ''' </summary>
    Public Overrides Function getData(pvmodule As IEnumerable(Of Galnelio.Dachzeichnung.Data.PVModul)) As Galnelio.Dachzeichnung.Data.IGeneratoreinheit
        Dim einheit As GeneratorEinheitData
        Dim list_pvmodule As New List(Of Galnelio.Dachzeichnung.Data.PVModul)
        Dim list_zusammengehoerig As List(Of IList(Of Galnelio.Dachzeichnung.Data.PVModul))


        ' Each control module is replaced by the data module at the same position; findeModul
        ' throws if any module has no counterpart, so the data modules must already exist.
        For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In MyBase.PV_Module
            Dim modul_data As Galnelio.Dachzeichnung.Data.PVModul
            modul_data = findeModul(pv, pvmodule)
            list_pvmodule.Add(modul_data)
        Next

        'ZusammengehörigeElemente auslesen
        list_zusammengehoerig = New List(Of IList(Of Galnelio.Dachzeichnung.Data.PVModul))

        ' One new list per group, filled in the same order, keeps the group structure; the cast on
        ' the next line works because every entry added here is a List.
        For Each elem As IEnumerable(Of Galnelio.Dachzeichnung.Controls.PVModul) In MyBase.ZusammengehoerigeElemente
            list_zusammengehoerig.Add(New List(Of Galnelio.Dachzeichnung.Data.PVModul))
            For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In elem
                CType(list_zusammengehoerig(list_zusammengehoerig.Count - 1), List(Of Galnelio.Dachzeichnung.Data.PVModul)).Add(findeModul(pv, pvmodule))
            Next
        Next

        einheit = New GeneratorEinheitData(Me.ID, list_pvmodule, list_zusammengehoerig)

        ' Back-links every data module to the new unit, replacing whatever unit it pointed to
        ' before.
        For Each m As Galnelio.Dachzeichnung.Data.PVModul In list_pvmodule
            m.PvGeneratorEinheit = einheit
        Next

        ' Missing neighbours become -1, which findeEinheit treats as no neighbour when the data is
        ' read back in.
        einheit.ID_LinkerNachbar = getNachbarID(Me.LinkerNachbar)
        einheit.ID_RechterNachbar = getNachbarID(Me.RechterNachbar)
        einheit.ID_ObererNachbar = getNachbarID(Me.ObererNachbar)
        einheit.ID_UntererNachbar = getNachbarID(Me.UntererNachbar)

        Return einheit

    End Function

    ''' <summary>
    ''' Ermittlung des Datenstruktur-Moduls zu dem Control-Modul
    ''' </summary>
    Private Function findeModul(pvmodul As Galnelio.Dachzeichnung.Controls.PVModul, pvmodule As IEnumerable(Of Galnelio.Dachzeichnung.Data.PVModul)) As Galnelio.Dachzeichnung.Data.PVModul
        ' Linear search returning the first match, so when several data modules lie within
        ' tolerance the order of pvmodule decides.
        For Each pvmodul_data As Galnelio.Dachzeichnung.Data.PVModul In pvmodule
            If (entsprechen_Module_einander(pvmodul, pvmodul_data)) Then
                Return pvmodul_data
            End If
        Next

        Throw New Exception("KEY129")
    End Function


    Private Function getNachbarID(nachbar As GeneratorEinheitControl) As Integer
        getNachbarID = -1

        If nachbar IsNot Nothing Then
            getNachbarID = nachbar.ID
        End If

    End Function

    ''' <summary>
    ''' Returns the first collected unit with the given ID; an ID of zero or below returns Nothing
    ''' without touching the flag.
    ''' </summary>
    Private Function findeEinheit(p_ID_Nachbar As Integer, einheiten As List(Of GeneratorEinheitControl)) As GeneratorEinheitControl
        findeEinheit = Nothing

        If p_ID_Nachbar > 0 Then
            For Each einheitControl As GeneratorEinheitControl In einheiten
                If einheitControl.ID = p_ID_Nachbar Then
                    findeEinheit = einheitControl
                    Exit For
                End If
            Next
            ' A positive ID with no matching unit means the neighbour could not be restored, so
            ' the unit counts as not fully initialised.
            If findeEinheit Is Nothing Then m_ObjekteInitialisiert = False
        End If
    End Function

    ''' <summary>
    ''' Both sides are brought to millimetres: data corner points are in metres (times 1000),
    ''' control edges in centimetres (times 10). Data Y grows upward from the roof bottom while
    ''' control Y grows downward, so control Y is mirrored about RoofBottom_mm.
    ''' </summary>
    Private Overloads Shared Function entsprechen_Module_einander(pvmodul_ctrl As Galnelio.Dachzeichnung.Controls.PVModul, pvmodul_data As Galnelio.Dachzeichnung.Data.PVModul) As Boolean
        'Ist dazu da die Module wiederzuerkennen
        Dim x As Double
        Dim y As Double
        Dim x_rechts As Double
        Dim y_unten As Double

        Dim umfeld_links As Double
        Dim umfeld_rechts As Double
        Dim umfeld_oben As Double
        Dim umfeld_unten As Double

        '--------------------------------------------
        'Linke, rechte, obere und untere Grenze suchen
        '--------------------------------------------
        umfeld_links = Double.MaxValue
        ' Starting at the extreme values lets the first corner set every bound; with no corner
        ' points they stay extreme and every comparison below fails, so the result is False.
        umfeld_rechts = Double.MinValue
        umfeld_oben = Double.MaxValue
        umfeld_unten = Double.MinValue

        For Each pt As PointF In pvmodul_data.ListeEckpunkteVonLinksUnten_m
            umfeld_links = Math.Min(umfeld_links, pt.X * 1000)
            umfeld_rechts = Math.Max(umfeld_rechts, pt.X * 1000)
            umfeld_oben = Math.Min(umfeld_oben, pt.Y * 1000)
            umfeld_unten = Math.Max(umfeld_unten, pt.Y * 1000)
        Next

        x = pvmodul_ctrl.Left_cm * 10.0F
        x_rechts = pvmodul_ctrl.Right_cm * 10.0F
        ' Example: RoofBottom_mm 5000, Bottom_cm 300, Top_cm 200 gives y = 2000 and y_unten =
        ' 3000, which must match the data's smallest and largest Y within 100 mm.
        y = pvmodul_ctrl.parentRoofElemente.RoofBottom_mm - pvmodul_ctrl.Bottom_cm * 10.0F
        y_unten = pvmodul_ctrl.parentRoofElemente.RoofBottom_mm - pvmodul_ctrl.Top_cm * 10.0F

        ' Each of the four edges must match within 100 mm; the first mismatch ends the test.
        If Not ungefaehrGleich(umfeld_links, x, 100) Then Return False

        If Not ungefaehrGleich(umfeld_rechts, x_rechts, 100) Then Return False

        If Not ungefaehrGleich(umfeld_oben, y, 100) Then Return False

        If Not ungefaehrGleich(umfeld_unten, y_unten, 100) Then Return False

        Return True
    End Function
    ''' <summary>
    ''' Strict comparison: values exactly sig apart are not equal, so edges 100 mm apart fail here.
    ''' The default 0.1 applies only to calls that omit sig.
    ''' </summary>
    Private Overloads Shared Function ungefaehrGleich(p1 As Double, p2 As Double, Optional sig As Double = 0.1) As Boolean
        Return Math.Abs(p1 - p2) < sig
    End Function

#Region "Input"

#End Region

#Region "Output"

    ''' <summary>
    ''' Änderung der Controls. Macht keinen wirklichen Unterschied, da wir die Y-Richtung immer von oben ausrechnen.
    ''' </summary>
    Public Overrides ReadOnly Property Eckpunkte_cm As System.Drawing.PointF()
        Get
            Dim eckpunkte As PointF()
            Dim eck_unte_links As PointF
            Dim eck_oben_links As PointF
            Dim eck_unte_rechts As PointF
            Dim eck_oben_rechts As PointF

            ' Corners are taken straight from the edge values in centimetres, with no mirroring of
            ' Y.
            eck_oben_links = New PointF(Me.Left_cm, Me.Top_cm)
            eck_unte_links = New PointF(Me.Left_cm, Me.Bottom_cm)
            eck_unte_rechts = New PointF(Me.Right_cm, Me.Bottom_cm)
            eck_oben_rechts = New PointF(Me.Right_cm, Me.Top_cm)

            ' Order is top-left, bottom-left, bottom-right, top-right; the outline runs
            ' counter-clockwise on screen, where Y grows downward.
            eckpunkte = New PointF(3) {}

            eckpunkte(0) = eck_oben_links
            eckpunkte(1) = eck_unte_links
            eckpunkte(2) = eck_unte_rechts
            eckpunkte(3) = eck_oben_rechts

            Return eckpunkte
        End Get
    End Property
#End Region

End Class
End Namespace
