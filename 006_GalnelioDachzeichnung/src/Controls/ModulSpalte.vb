' Models one vertical column of PV modules, built either by following exactly aligned upper and
' lower neighbours from a start module or from a ready list. It derives the column's outer
' coordinates, the Y positions of the module joints, and the left and right edge segments where
' modules have no side neighbour. Several members sort the shared module list top to bottom in
' place, and the edge getters depend on that sort having run before they read the first or last
' element. Every member that reads the list needs at least one module in it.
Imports Galnelio.Typ

Namespace Controls
    Public Class ModulSpalte

        ''' <summary>
        ''' Holds the column's modules. Its order changes: with the single-module constructor it
        ''' starts with the start module, then the upward chain, then the downward chain, and any
        ''' call that sorts leaves it ordered top to bottom.
        ''' </summary>
        Private m_Module As List(Of PVModul)

        Public Sub New(ByVal p_Modul As PVModul)
            m_Module = bildeSpalteAusgehendVonModul(p_Modul)
        End Sub

        Public Sub New(ByVal p_Module As List(Of PVModul))
            ' The list is stored by reference, not copied, so the in-place sorts below also
            ' reorder the caller's list.
            Me.m_Module = p_Module
        End Sub

        ''' <summary>
        ''' Reads the first module only, so it assumes every module in the column shares the same X.
        ''' </summary>
        Public ReadOnly Property X_Links_mm As Double
            Get
                Return getLinkeKoordinate_mm()
            End Get
        End Property

        Public ReadOnly Property X_Rechts_mm As Double
            Get
                Return getRechteKoordinate_mm()
            End Get
        End Property

        Public ReadOnly Property Y_Oben_mm As Double
            Get
                Return getY_Oben_mm()
            End Get
        End Property

        ''' <summary>
        ''' Bottom_cm is multiplied by 10 to convert it to millimetres, unlike the top value, which
        ''' comes straight from PositionInMM.
        ''' </summary>
        Public ReadOnly Property Y_Unten_mm As Double
            Get
                Return getY_Unten_mm()
            End Get
        End Property

        Public ReadOnly Property Laenge_mm As Double
            Get
                Return Math.Abs(Y_Unten_mm - Y_Oben_mm)
            End Get
        End Property

        Public ReadOnly Property AnzahlElemente As Integer
            Get
                Return m_Module.Count
            End Get
        End Property

        Public ReadOnly Property ElementLaenge_mm As Double
            Get
                Return m_Module(0).sizeInMM.Height
            End Get
        End Property

        Public ReadOnly Property ElementBreite_mm As Double
            Get
                Return m_Module(0).sizeInMM.Width
            End Get
        End Property

        Public ReadOnly Property YPositionenZwischenModulen As IList(Of Double)
            Get
                Return getYPositionenZwischenModulen()
            End Get
        End Property

        Public ReadOnly Property LinkeObereKante As Strecke
            Get
                Return getLinkeObereKante()
            End Get
        End Property

        Public ReadOnly Property LinkeUntereKante As Strecke
            Get
                Return getLinkeUntereKante()
            End Get
        End Property

        Public ReadOnly Property LinkeKanten As List(Of Strecke)
            Get
                Return getLinkeKanten()
            End Get
        End Property

        Public ReadOnly Property RechteObereKante As Strecke
            Get
                Return getRechteObereKante()
            End Get
        End Property

        Public ReadOnly Property RechteUntereKante As Strecke
            Get
                Return getRechteUntereKante()
            End Get
        End Property

        Public ReadOnly Property RechteKanten As List(Of Strecke)
            Get
                Return getRechteKanten()
            End Get
        End Property

        ''' <summary>
        ''' Each read sorts the internal list again and returns that same list, so changes a caller
        ''' makes to it change the column.
        ''' </summary>
        Public ReadOnly Property PVModule As IList(Of PVModul)
            Get
                sortiereModuleVonObenNachUnten()
                Return Me.m_Module
            End Get
        End Property

        Private Function getLinkeKoordinate_mm() As Double
            Return m_Module(0).PositionInMM.X
        End Function

        Private Function getRechteKoordinate_mm() As Double
            Return m_Module(0).PositionInMM.X + m_Module(0).sizeInMM.Width
        End Function

        Private Function getOberstesModul() As PVModul
            ' Choosing the module with the smallest bottom value picks the topmost one. On an
            ' empty list FirstOrDefault yields Nothing, and callers then fail when they read it.
            Dim ersteSpalte As PVModul = (From pvm As PVModul In Me.m_Module Order By pvm.Bottom_cm Take 1 Select pvm).FirstOrDefault
            Return ersteSpalte
        End Function

        Private Function getY_Oben_mm() As Double
            Dim oberstesPvModul As PVModul = getOberstesModul()
            Return oberstesPvModul.PositionInMM.Y
        End Function

        Private Function getY_Unten_mm() As Double
            Dim untersterPvModulPositionCm As PVModul = (From pvm As PVModul In Me.m_Module Order By pvm.Bottom_cm Descending Take 1 Select pvm).FirstOrDefault
            Return untersterPvModulPositionCm.Bottom_cm * 10
        End Function

        ''' <summary>
        ''' Walks down from the top module through each first lower neighbour that belongs to this
        ''' column and records the column top, the midpoint of each gap, and the bottom of the last
        ''' module reached. Example: a module at Y 0 with height 1000 and the next one at Y 1020
        ''' give 0, (0+1000+1020)/2 = 1010, and 2020.
        ''' </summary>
        Private Function getYPositionenZwischenModulen() As IList(Of Double)
            Dim yPositionen As List(Of Double) = New List(Of Double)
            Dim oberesModul As PVModul

            oberesModul = getOberstesModul()
            yPositionen.Add(oberesModul.PositionInMM.Y)

            Dim aktuellesModul As PVModul = oberesModul
            ' The Contains check stops the walk at the first lower neighbour that lies outside
            ' this column.
            While (aktuellesModul.hatUnterenNachbar AndAlso m_Module.Contains(aktuellesModul.UntereNachbarn(0)))
                yPositionen.Add((aktuellesModul.PositionInMM.Y + aktuellesModul.sizeInMM.Height + aktuellesModul.UntereNachbarn(0).PositionInMM.Y) / 2)
                aktuellesModul = aktuellesModul.UntereNachbarn(0)
            End While
            yPositionen.Add(aktuellesModul.PositionInMM.Y + aktuellesModul.sizeInMM.Height)
            yPositionen.Sort()
            Return yPositionen
        End Function

        Private Function getLinkeObereKante() As Strecke
            Dim linkeKante As List(Of Strecke) = Me.LinkeKanten
            Dim obereKante As Strecke = Nothing
            ' Comparing with m_Module(0) is valid only because LinkeKanten has just sorted the
            ' list, so element 0 is the top module. Exact equality holds because the segment start
            ' was copied from that same Y value.
            If (linkeKante IsNot Nothing AndAlso linkeKante.Count > 0 AndAlso linkeKante(0).Start = m_Module(0).PositionInMM.Y) Then
                obereKante = linkeKante(0)
            End If
            Return obereKante
        End Function

        ''' <summary>
        ''' Collects the modules that have no left neighbour and groups consecutive ones into
        ''' segments, each running from the top of its first module to the bottom of its last.
        ''' Returns Nothing when no module is free on the left.
        ''' </summary>
        Private Function getLinkeKanten() As List(Of Strecke)
            sortiereModuleVonObenNachUnten()
            Dim modulLinkeObereKante As New List(Of PVModul)

            'Linke Obere Kante
            For Each p As PVModul In Me.m_Module
                If Not p.hatLinkenNachbar Then
                    modulLinkeObereKante.Add(p)
                End If
            Next

            If (modulLinkeObereKante.Count = 0) Then
                Return Nothing
            End If

            Dim kanten As New List(Of List(Of PVModul))
            Dim tempList As List(Of PVModul) = Nothing

            For Each m As PVModul In modulLinkeObereKante

                If tempList Is Nothing Then
                    tempList = New List(Of PVModul)
                End If

                If (Not tempList.Contains(m)) Then
                    tempList.Add(m)
                End If

                ' A group is closed when the module has no lower neighbour or its first lower
                ' neighbour is covered on the left. Example: with A, B and C from top to bottom,
                ' where only B has a left neighbour, A and C form two separate segments.
                If (Not m.hatUnterenNachbar OrElse (m.hatUnterenNachbar AndAlso Not modulLinkeObereKante.Contains(m.UntereNachbarn(0)))) Then
                    kanten.Add(tempList)
                    tempList = Nothing
                End If
            Next

            Dim kantenLinks As New List(Of Strecke)

            For Each l As List(Of PVModul) In kanten
                Dim start As Double = l(0).PositionInMM.Y
                ' The segment end uses the module's Laenge_mm, while the other methods in this
                ' class use sizeInMM.Height.
                Dim ende As Double = l(l.Count - 1).PositionInMM.Y + l(l.Count - 1).Laenge_mm
                Dim neueStrecke As New Strecke(start, ende)
                kantenLinks.Add(neueStrecke)
            Next

            If (kantenLinks.Count = 0) Then
                kantenLinks = Nothing
            End If

            Return kantenLinks
        End Function

        Private Function getLinkeUntereKante() As Strecke
            Dim LinkeKante As List(Of Strecke) = Me.LinkeKanten
            Dim untereKante As Strecke = Nothing
            ' Returns the last left segment only if it reaches the bottom edge of the last module
            ' in the sorted list, which means the column's lower end is open on the left.
            If (LinkeKante IsNot Nothing AndAlso Me.LinkeKanten.Count > 0 AndAlso LinkeKante(LinkeKante.Count - 1).Ende = m_Module(m_Module.Count - 1).PositionInMM.Y + m_Module(m_Module.Count - 1).Laenge_mm) Then
                untereKante = LinkeKante(LinkeKante.Count - 1)
            End If
            Return untereKante
        End Function

        ''' <summary>
        ''' Mirrors getLinkeObereKante for the right side: the first right segment counts only if it
        ''' starts at the top module's Y.
        ''' </summary>
        Private Function getRechteObereKante() As Strecke
            Dim kantenRechts As List(Of Strecke) = Me.RechteKanten
            Dim obereKante As Strecke = Nothing
            If (kantenRechts IsNot Nothing AndAlso kantenRechts.Count > 0 AndAlso kantenRechts(0).Start = m_Module(0).PositionInMM.Y) Then
                obereKante = kantenRechts(0)
            End If
            Return obereKante
        End Function

        ''' <summary>
        ''' Mirrors getLinkeUntereKante: the last right segment counts only if it ends at the bottom
        ''' of the last sorted module.
        ''' </summary>
        Private Function getRechteUntereKante() As Strecke
            Dim kantenRechts As List(Of Strecke) = Me.RechteKanten
            Dim untereKante As Strecke = Nothing
            If (kantenRechts IsNot Nothing AndAlso kantenRechts.Count > 0 AndAlso kantenRechts(kantenRechts.Count - 1).Ende = m_Module(m_Module.Count - 1).PositionInMM.Y + m_Module(m_Module.Count - 1).Laenge_mm) Then
                untereKante = kantenRechts(kantenRechts.Count - 1)
            End If
            Return untereKante
        End Function

        ''' <summary>
        ''' Same grouping as getLinkeKanten, but built from modules without a right neighbour.
        ''' </summary>
        Private Function getRechteKanten() As List(Of Strecke)
            sortiereModuleVonObenNachUnten()
            Dim modulRechteObereKante As New List(Of PVModul)

            'Rechte Obere Kante
            For Each p As PVModul In Me.m_Module
                If Not p.hatRechtenNachbar Then
                    modulRechteObereKante.Add(p)
                End If
            Next

            If (modulRechteObereKante.Count = 0) Then
                Return Nothing
            End If

            Dim kanten As New List(Of List(Of PVModul))
            Dim tempList As List(Of PVModul) = Nothing

            For Each m As PVModul In modulRechteObereKante

                If tempList Is Nothing Then
                    tempList = New List(Of PVModul)
                End If

                If (Not tempList.Contains(m)) Then
                    tempList.Add(m)
                End If

                If (Not m.hatUnterenNachbar OrElse (m.hatUnterenNachbar AndAlso Not modulRechteObereKante.Contains(m.UntereNachbarn(0)))) Then
                    kanten.Add(tempList)
                    tempList = Nothing
                End If
            Next

            Dim kantenRechts As New List(Of Strecke)

            For Each l As List(Of PVModul) In kanten
                Dim start As Double = l(0).PositionInMM.Y
                Dim ende As Double = l(l.Count - 1).PositionInMM.Y + l(l.Count - 1).Laenge_mm
                Dim neueStrecke As New Strecke(start, ende)
                kantenRechts.Add(neueStrecke)
            Next

            If (kantenRechts.Count = 0) Then
                kantenRechts = Nothing
            End If

            Return kantenRechts
        End Function

        ''' <summary>
        ''' The parameter is typed Object but is cast to PVModul, so any other type raises
        ''' InvalidCastException.
        ''' </summary>
        Private Shared Function bildeSpalteAusgehendVonModul(ByVal p_Modul As Object) As List(Of PVModul)
            Return erweitereSpalte(p_Modul, New List(Of PVModul))
        End Function

        ''' <summary>
        ''' Depth-first recursion that first adds the module, then follows the upper neighbour and
        ''' then the lower neighbour. Each step follows only the first neighbour and only when it
        ''' lies exactly in line.
        ''' </summary>
        Private Shared Function erweitereSpalte(ByVal p_Modul As Object, ByVal p_Module As List(Of PVModul)) As List(Of PVModul)
            If p_Module Is Nothing Then p_Module = New List(Of PVModul)
            If Not p_Module.Contains(DirectCast(p_Modul, PVModul)) Then p_Module.Add(DirectCast(p_Modul, PVModul))
            ' The Contains check on the neighbour stops recursion from bouncing back and forth
            ' between two modules that list each other as neighbours.
            If (DirectCast(p_Modul, PVModul).LiegtObererNachbarExakInDerFlucht AndAlso Not p_Module.Contains(DirectCast(p_Modul, PVModul).ObereNachbarn(0))) Then
                p_Module = erweitereSpalte(DirectCast(p_Modul, PVModul).ObereNachbarn(0), p_Module)
            End If
            If (DirectCast(p_Modul, PVModul).LiegtUntererNachbarExakInDerFlucht AndAlso Not p_Module.Contains(DirectCast(p_Modul, PVModul).UntereNachbarn(0))) Then
                p_Module = erweitereSpalte(DirectCast(p_Modul, PVModul).UntereNachbarn(0), p_Module)
            End If
            Return p_Module
        End Function

        Private Sub sortiereModuleVonObenNachUnten()
            Me.m_Module.Sort(New ModulVergleicherVonObenNachUnten())
        End Sub

        ''' <summary>
        ''' Orders modules by the Y of PositionInMM, so smaller Y sorts first and the top of the
        ''' drawing comes first. Equal Y returns 0, and List.Sort is not stable, so modules with the
        ''' same Y can end up in either order.
        ''' </summary>
        Private Class ModulVergleicherVonObenNachUnten
            Implements IComparer(Of PVModul)

            Public Function Compare(ByVal x As PVModul, ByVal y As PVModul) As Integer Implements IComparer(Of PVModul).Compare
                Dim pX As Point = x.PositionInMM
                Dim pY As Point = y.PositionInMM

                If pX.Y = pY.Y Then
                    Return 0
                ElseIf pX.Y < pY.Y Then
                    Return -1
                ElseIf pX.Y > pY.Y Then
                    Return 1
                End If
                Return -1
            End Function

        End Class

    End Class
End Namespace
