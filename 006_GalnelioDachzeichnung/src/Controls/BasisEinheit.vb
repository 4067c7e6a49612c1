' Groups a set of PV modules into one generator unit and works out its bounding box in centimetres
' from the modules' edges. The constructor first checks that every module appears in at least one
' of the connected-module groups, and only then stores itself as the unit on each module. Width
' and height come from the four edge properties, which scan the module list each time they are
' read. Subclasses supply the corner points and the data conversion, and can draw fresh IDs from a
' counter shared by all subclasses.
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface
Imports System.ComponentModel

Namespace Controls

    Public MustInherit Class BasisEinheit
        Implements IGeneratorEinheit
        Private m_ID As Int32

#Region "Attribute"

        Private m_pvmodule As IList(Of PVModul)
        ''' <summary>
        ''' Each inner list holds modules that belong together; one module may appear in more than
        ''' one inner list.
        ''' </summary>
        Private m_zusammenhaengendeElemente As IList(Of IList(Of PVModul))
        Protected m_ObjekteInitialisiert As Boolean = False
        ''' <summary>
        ''' Shared by all instances and subclasses; starts at 0, so the first getNextID call returns
        ''' 1.
        ''' </summary>
        Private Shared m_generierteID As Integer = 0

#End Region

#Region "Konstruktoren"

        Sub New(ByVal id As Integer, ByVal pvmodule As IList(Of PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of PVModul)))
            m_ID = id
            m_pvmodule = pvmodule
            m_zusammenhaengendeElemente = zusammenhaengendeElemente
            ' Validation runs before the back-references are set, so if it throws, no module is
            ' left pointing at a half-built unit.
            Me.pruefen()
            Me.einheit_den_Modulen_zuweisen()
            m_ObjekteInitialisiert = True
        End Sub

#End Region


#Region "Eigenschaften"

        Public ReadOnly Property ID As Integer
            Get
                Return m_ID
            End Get
        End Property

        Public ReadOnly Property Bottom_cm As Single Implements IGeneratorEinheit.Bottom_cm
            Get
                ' Top and Left take the minimum while Bottom and Right take the maximum, so y
                ' grows downward. With no modules, this stays Single.MinValue.
                Dim bottom As Single = Single.MinValue
                For Each m As PVModul In m_pvmodule
                    bottom = Math.Max(bottom, m.Bottom_cm)
                Next
                Return bottom
            End Get
        End Property

        Public ReadOnly Property Left_cm As Single Implements IGeneratorEinheit.Left_cm
            Get
                Dim left As Single = Single.MaxValue
                For Each m As PVModul In m_pvmodule
                    left = Math.Min(left, m.Left_cm)
                Next
                Return left
            End Get
        End Property

        Public ReadOnly Property PV_Module As IList(Of PVModul) Implements IGeneratorEinheit.PV_Module
            Get
                If (m_pvmodule Is Nothing) Then
                    ' A missing list is replaced by an empty one, so callers never receive Nothing
                    ' here.
                    m_pvmodule = New List(Of PVModul)
                Else
                    testeInitialisierung()
                End If
                Return m_pvmodule
            End Get
        End Property

        Public ReadOnly Property Right_cm As Single Implements IGeneratorEinheit.Right_cm
            Get
                Dim right As Single = Single.MinValue
                For Each m As PVModul In m_pvmodule
                    right = Math.Max(right, m.Right_cm)
                Next
                Return right
            End Get
        End Property

        Public ReadOnly Property Top_cm As Single Implements IGeneratorEinheit.Top_cm
            Get
                Dim top As Single = Single.MaxValue
                For Each m As PVModul In m_pvmodule
                    top = Math.Min(top, m.Top_cm)
                Next
                Return top
            End Get
        End Property


        ''' <summary>
        ''' gibt zusammenhängende Module zurück. In den einzelnen Listen einer Liste sind Module 
        ''' zusammen hängend. Unterschiedliche Listen können trotzdem zusammenhängende Module enthalten.
        ''' für welche die Einheit erzeugt wurde.
        ''' </summary>
        Public ReadOnly Property ZusammengehoerigeElemente As IList(Of IList(Of PVModul)) Implements IGeneratorEinheit.ZusammengehoerigeElemente
            Get
                If (m_zusammenhaengendeElemente Is Nothing) Then
                    m_zusammenhaengendeElemente = New List(Of IList(Of PVModul))
                Else
                    testeInitialisierung()
                End If
                Return m_zusammenhaengendeElemente
            End Get
        End Property

#End Region

#Region "private Methoden"

        ''' <summary>
        ''' Throws a localized exception for the first module not found in any group. An empty
        ''' module list passes, and a Nothing module list or group list makes the loops throw.
        ''' </summary>
        Private Sub pruefen()
            'Check ob jedes PV-Modul in einer der zusammenhängenden Listen enthalten ist.
            For Each m As PVModul In m_pvmodule
                Dim vorhanden As Boolean = False

                For Each liste As IList(Of PVModul) In m_zusammenhaengendeElemente
                    ' The group is copied into a List so that List.Contains can be used on any
                    ' IList implementation; matching follows PVModul equality.
                    Dim modulListe As New List(Of PVModul)(liste)
                    If (modulListe.Contains(m)) Then
                        vorhanden = True
                        Exit For
                    End If
                Next
                If (Not vorhanden) Then
                    Throw New Exception(Global.Galnelio.Sprache.Sprache.getText(2326))
                End If
            Next
        End Sub


        Public ReadOnly Property Height_cm As Single Implements IGeneratorEinheit.Height_cm
            Get
                ' Example: modules with tops 10 and 50 and bottoms 60 and 100 give Bottom 100
                ' minus Top 10, a height of 90.
                Return Me.Bottom_cm - Me.Top_cm
            End Get
        End Property

        Public ReadOnly Property Width_cm As Single Implements IGeneratorEinheit.Width_cm
            Get
                Return Me.Right_cm - Me.Left_cm
            End Get
        End Property

        ''' <summary>
        ''' ordnet diese Einheit allen Modulen der Einheit zu
        ''' </summary>
        Private Sub einheit_den_Modulen_zuweisen()
            For Each m As PVModul In m_pvmodule
                m.PvGeneratorEinheit = Me
            Next

            ' Modules that occur only in a group, and not in the module list, are also linked to
            ' this unit.
            For Each zusammenhaengendeElemente As IEnumerable(Of PVModul) In m_zusammenhaengendeElemente
                For Each m As PVModul In zusammenhaengendeElemente
                    m.PvGeneratorEinheit = Me
                Next
            Next

        End Sub



        ''' <summary>
        ''' Increments before returning, so IDs run 1, 2, 3 for the life of the process.
        ''' </summary>
        Protected Shared Function getNextID() As Integer
            m_generierteID += 1
            Return m_generierteID
        End Function

        Protected Sub testeInitialisierung()
            If (Not (m_ObjekteInitialisiert)) Then
            End If
        End Sub

#End Region


#Region "Interface Implementierung"

        ''' <summary>
        ''' Marks the unit as initialised after reading, the same state the constructor sets.
        ''' </summary>
        Public Overridable Sub NachEinlesenAufrufen(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of PVModul)) Implements IGeneratorEinheit.NachEinlesenAufrufen
            m_ObjekteInitialisiert = True
        End Sub


        Public MustOverride ReadOnly Property Eckpunkte_cm As System.Drawing.PointF() Implements IGeneratorEinheit.Eckpunkte_cm

#End Region

        ''' <summary>
        ''' Subclasses turn this unit into an IGeneratoreinheit data object for the given modules.
        ''' </summary>
        Public MustOverride Function getData(ByVal pvmodule As IEnumerable(Of Data.PVModul)) As Data.IGeneratoreinheit

    End Class
End Namespace
