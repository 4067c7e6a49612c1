' Models one horizontal row of PV modules and derives its bounding coordinates, area and exposed
' top and bottom edge segments. A row is either collected by recursively following exactly aligned
' left and right neighbours from a start module, or taken from a given list. In both cases the
' modules are then sorted by their X position. All geometry is computed on demand from the shared
' m_Module list, and the edge methods re-sort it before grouping.
Namespace Controls

    Public Class ModulReihe

#Region "Konstruktor"
        Public Sub New(ByVal p_Modul As PVModul)
            m_Module = bildeReiheAusgehendVonModul(p_Modul)
            Me.sortiereModuleVonLinksNachRechts()
        End Sub

        ''' <summary>
        ''' The passed list itself becomes m_Module, so the caller's list is sorted in place and any
        ''' later changes the caller makes to it affect this row.
        ''' </summary>
        Public Sub New(ByVal p_Module As List(Of PVModul))
            m_Module = p_Module
            Me.sortiereModuleVonLinksNachRechts()
        End Sub
#End Region

#Region "Properties"
        Public ReadOnly Property ModuleDerReihe As List(Of PVModul)
            Get
                ' Returns a shallow copy, so callers can reorder or shorten the copy without
                ' touching m_Module, but the module objects themselves are shared.
                Return New List(Of PVModul)(m_Module)
            End Get
        End Property

        Public ReadOnly Property X_Links_mm As Double
            Get
                Return Me.getLinkeKoordinate_mm
            End Get
        End Property

        Public ReadOnly Property X_Rechts_mm As Double
            Get
                Return Me.getRechteKoordinate_mm
            End Get
        End Property

        Public ReadOnly Property Y_Oben_mm As Double
            Get
                Return Me.getY_Oben_mm
            End Get
        End Property

        Public ReadOnly Property Y_Unten_mm As Double
            Get
                Return Me.getY_Unten_mm
            End Get
        End Property

        Public ReadOnly Property AnzahlElemente As Integer
            Get
                Return m_Module.Count
            End Get
        End Property

        Public ReadOnly Property Laenge_mm As Double
            Get
                ' Laenge and Hoehe convert the centimetre module bounds to millimetres by
                ' multiplying by 10.
                Return Me.X_Rechts_mm - Me.X_Links_mm
            End Get
        End Property

        Public ReadOnly Property Hoehe_mm As Double
            Get
                Return Me.Y_Unten_mm - Me.Y_Oben_mm
            End Get
        End Property

        Public ReadOnly Property UntereKanten As List(Of Strecke)
            Get
                Return getUntereKanten()
            End Get
        End Property

        Public ReadOnly Property ObereKanten As List(Of Strecke)
            Get
                Return getObereKanten()
            End Get
        End Property

        Public ReadOnly Property Flache_qm As Double
            Get
                ' Millimetres are converted to metres before multiplying. For example, 3400 mm by
                ' 1700 mm gives 3.4 * 1.7 = 5.78 qm.
                Return (Me.Laenge_mm / 1000) * (Me.Hoehe_mm / 1000)
            End Get
        End Property
#End Region

#Region "Methoden"
        Private Function getLinkeKoordinate_mm() As Double
            ' Starts at Double.MaxValue so the first module always wins the Math.Min. With an
            ' empty row, that sentinel is returned unchanged.
            Dim groesste As Double = Double.MaxValue
            For Each modul In m_Module
                groesste = Math.Min(groesste, modul.Left_cm * 10)
            Next
            Return groesste
        End Function

        Private Function getRechteKoordinate_mm() As Double
            Dim groesste As Double = Double.MinValue
            For Each modul In m_Module
                groesste = Math.Max(groesste, modul.Right_cm * 10)
            Next
            Return groesste
        End Function

        Private Function getY_Oben_mm() As Double
            ' Only the first module, the leftmost after sorting, is read, so the row is assumed to
            ' share one top and bottom line. An empty row raises an index error here.
            Return m_Module(0).Top_cm * 10
        End Function

        Private Function getY_Unten_mm() As Double
            Return m_Module(0).Bottom_cm * 10
        End Function

        Private Shared Function bildeReiheAusgehendVonModul(ByVal p_Modul) As List(Of PVModul)
            Dim modulReihe As List(Of PVModul) = New List(Of PVModul)
            Return erweitereReihe(p_Modul, modulReihe)
        End Function

        ''' <summary>
        ''' Depth-first collection of a row. Each call adds the module if absent, then recurses into
        ''' LinkeNachbarn(0) and RechteNachbarn(0) only when that neighbour lies exactly in line.
        ''' The Contains checks stop the recursion from bouncing back between two modules that list
        ''' each other as neighbours. Only the first neighbour on each side is ever followed.
        ''' </summary>
        Private Shared Function erweitereReihe(ByVal p_Modul As PVModul, ByVal p_Module As List(Of PVModul)) As List(Of PVModul)
            Dim modul As PVModul = p_Modul
            If p_Module Is Nothing Then
                p_Module = New List(Of PVModul)
            End If

            If p_Module.Contains(modul) Then
            Else
                p_Module.Add(modul)
            End If

            If modul.LiegtLinkerNachbarExakInDerFlucht Then
                If p_Module.Contains(modul.LinkeNachbarn(0)) Then
                Else
                    p_Module = erweitereReihe(modul.LinkeNachbarn(0), p_Module)
                End If
            End If

            If modul.LiegtRechterNachbarExakInDerFlucht Then
                If p_Module.Contains(modul.RechteNachbarn(0)) Then
                Else
                    p_Module = erweitereReihe(modul.RechteNachbarn(0), p_Module)
                End If
            End If
            Return p_Module
        End Function

        Private Sub sortiereModuleVonLinksNachRechts()
            m_Module.Sort(New ModulVergleicherVonLinksNachRechts)
        End Sub

        Private Function getUntereKanten() As List(Of Strecke)
            ' Sorting first lets the following loop walk the modules left to right, so adjacent
            ' bottom modules end up next to each other in a run.
            Me.sortiereModuleVonLinksNachRechts()
            Dim untersteModule As New List(Of PVModul)
            For Each modul In m_Module
                If Not modul.hatUnterenNachbar Then
                    untersteModule.Add(modul)
                End If
            Next

            If untersteModule.Count = 0 Then
                Return Nothing
            End If

            Dim listeVonModulListen As New List(Of List(Of PVModul))
            Dim modulliste As List(Of PVModul) = Nothing
            ' Groups consecutive modules without a lower neighbour into runs. A run is closed when
            ' the module has no right neighbour, or when its right neighbour has a lower neighbour
            ' itself. For example, with X = 0, 1000, 2000 and the middle module covered below, the
            ' runs are [0] and [2000].
            For Each modul In untersteModule
                If modulliste Is Nothing Then
                    modulliste = New List(Of PVModul)
                End If

                If modulliste.Contains(modul) Then
                Else
                    modulliste.Add(modul)
                End If

                If Not modul.hatRechtenNachbar OrElse (modul.hatRechtenNachbar AndAlso Not untersteModule.Contains(modul.RechteNachbarn(0))) Then
                    listeVonModulListen.Add(modulliste)
                    modulliste = Nothing
                End If
            Next

            Dim liste_strecke As List(Of Strecke) = New List(Of Strecke)
            For Each unterstereihe_listeVonModulen In listeVonModulListen
                ' Despite the names obereKante and untereKante, these are the run's start X and
                ' end X: the left X of its first module and the right X (X + Breite_mm) of its
                ' last. With 1000 mm wide modules, the example above yields Strecke(0, 1000) and
                ' Strecke(2000, 3000).
                Dim obereKante As Double = unterstereihe_listeVonModulen(0).PositionInMM.X
                Dim untereKante As Double = unterstereihe_listeVonModulen(unterstereihe_listeVonModulen.Count - 1).PositionInMM.X + unterstereihe_listeVonModulen(unterstereihe_listeVonModulen.Count - 1).Breite_mm
                Dim kante As Strecke = New Strecke(obereKante, untereKante)
                liste_strecke.Add(kante)
            Next
            ' Callers receive Nothing instead of an empty list when no segment was built, matching
            ' the early return above.
            If liste_strecke.Count = 0 Then
                liste_strecke = Nothing
            End If
            Return liste_strecke
        End Function

        ''' <summary>
        ''' Mirrors getUntereKanten, but selects modules without an upper neighbour; untersteModule
        ''' here holds those top-exposed modules.
        ''' </summary>
        Private Function getObereKanten() As List(Of Strecke)
            Me.sortiereModuleVonLinksNachRechts()
            Dim untersteModule As New List(Of PVModul)
            For Each modul In m_Module
                If Not modul.hatOberenNachbar Then
                    untersteModule.Add(modul)
                End If
            Next

            If untersteModule.Count = 0 Then
                Return Nothing
            End If

            Dim listeVonModulListen As New List(Of List(Of PVModul))
            Dim modulliste As List(Of PVModul) = Nothing
            For Each modul In untersteModule
                If modulliste Is Nothing Then
                    modulliste = New List(Of PVModul)
                End If

                If modulliste.Contains(modul) Then
                Else
                    modulliste.Add(modul)
                End If

                If Not modul.hatRechtenNachbar OrElse (modul.hatRechtenNachbar AndAlso Not untersteModule.Contains(modul.RechteNachbarn(0))) Then
                    listeVonModulListen.Add(modulliste)
                    modulliste = Nothing
                End If
            Next

            Dim liste_strecke As List(Of Strecke) = New List(Of Strecke)
            For Each unterstereihe_listeVonModulen In listeVonModulListen
                Dim obereKante As Double = unterstereihe_listeVonModulen(0).PositionInMM.X
                Dim untereKante As Double = unterstereihe_listeVonModulen(unterstereihe_listeVonModulen.Count - 1).PositionInMM.X + unterstereihe_listeVonModulen(unterstereihe_listeVonModulen.Count - 1).Breite_mm
                Dim kante As Strecke = New Strecke(obereKante, untereKante)
                liste_strecke.Add(kante)
            Next
            If liste_strecke.Count = 0 Then
                liste_strecke = Nothing
            End If
            Return liste_strecke
        End Function
#End Region

#Region "Member"
        ''' <summary>
        ''' Holds the row's modules in left-to-right order after construction. It is shared by
        ''' reference with the list passed to the list constructor.
        ''' </summary>
        Private m_Module As List(Of PVModul)
#End Region

#Region "Vergleicher"
        Private Class ModulVergleicherVonLinksNachRechts
            Implements IComparer(Of PVModul)

            Public Sub New()
            End Sub

            Public Function Compare(x As PVModul, y As PVModul) As Integer Implements IComparer(Of PVModul).Compare
                ' Orders modules by ascending PositionInMM.X. Modules at the same X compare equal,
                ' and List.Sort does not preserve their original order.
                Return (x.PositionInMM.X).CompareTo(y.PositionInMM.X)
            End Function
        End Class
#End Region

    End Class

End Namespace
