' Groups generator units into one row and measures the rectangle that encloses them in
' millimetres, plus its area in square metres. The constructor has the subclass collect the units,
' starting from one given unit, and then sorts them by left edge. Every measurement property
' recomputes its value on each call from the units' centimetre coordinates, multiplied by 10. The
' horizontal bounds come from the units' own edges, while the vertical bounds come from the PV
' modules inside each unit.
Imports Galnelio.Dachzeichnung.interfaces
Imports Galnelio.Typ

Namespace Controls
    ''' <summary>
    ''' Stellt eine Reihe von PV-Modulen dar
    ''' </summary>
    Public MustInherit Class PvGeneratorEinheitReihe

#Region " Methods and Attributes "

        ''' <summary>
        ''' Set once in the constructor and never replaced, so every property reads this same list.
        ''' </summary>
        Private m_Einheiten As List(Of IGeneratorEinheit)

#End Region

#Region "Konstruktoren"
        Public Sub New(ByVal p_Einheit As IGeneratorEinheit)
            ' This overridable call runs before the subclass constructor body, so erweitereReihe
            ' must not rely on state that body sets.
            m_Einheiten = bildeReiheAusgehendVonModul(p_Einheit)

            ' Sorting comes after building, so the order erweitereReihe returns does not matter.
            sortiereModuleVonLinksNachRechts()
        End Sub

#End Region

#Region "Properties"


        Public ReadOnly Property Einheiten() As List(Of IGeneratorEinheit)
            Get
                Dim erg As List(Of IGeneratorEinheit) = Nothing

                ' Returns a copy, so callers who add, remove or reorder items do not change the
                ' row's own list.
                erg = New List(Of IGeneratorEinheit)(m_Einheiten)

                Return erg
            End Get
        End Property

        Public ReadOnly Property X_Links_mm() As Double
            Get
                Return getLinkeKoordinate_mm()
            End Get
        End Property

        Public ReadOnly Property X_Rechts_mm() As Double
            Get
                Return getRechteKoordinate_mm()
            End Get
        End Property

        Public ReadOnly Property Y_Oben_mm() As Double
            Get
                Return getY_Oben_mm()
            End Get
        End Property

        Public ReadOnly Property Y_Unten_mm() As Double
            Get
                Return getY_Unten_mm()
            End Get
        End Property

        Public ReadOnly Property AnzahlElemente As Integer
            Get
                Return m_Einheiten.Count
            End Get
        End Property


        Public ReadOnly Property Laenge_mm() As Double
            Get
                ' Example: units spanning 120 cm to 290 cm give 1200 mm and 2900 mm, so the length
                ' is 1700 mm.
                Return X_Rechts_mm - X_Links_mm
            End Get
        End Property

        Public ReadOnly Property Hoehe_mm() As Double
            Get
                Return Y_Unten_mm - Y_Oben_mm
            End Get
        End Property

        Public ReadOnly Property Flache_qm() As Double
            Get
                ' Example: 1700 mm by 1000 mm gives 1.7 × 1.0 = 1.7 m². This is the area of the
                ' bounding rectangle, so gaps between modules are counted.
                Return Laenge_mm / 1000 * (Hoehe_mm / 1000)
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Liefert die kleinste linke Koordinate der
        ''' Reihe
        ''' </summary>
        Private Function getLinkeKoordinate_mm() As Double
            ' The seed is replaced by the first unit. With no units, MaxValue * 10 becomes
            ' positive infinity.
            Dim erg As Double = Double.MaxValue

            For Each item As IGeneratorEinheit In m_Einheiten
                erg = Math.Min(erg, item.Left_cm)
            Next

            Return erg * 10
        End Function

        ''' <summary>
        ''' liefert die größte rechte Koordinate der
        ''' Reihe
        ''' </summary> 
        Private Function getRechteKoordinate_mm() As Double
            Dim erg As Double = Double.MinValue

            For Each item As IGeneratorEinheit In m_Einheiten
                erg = Math.Max(erg, item.Right_cm)
            Next

            Return erg * 10
        End Function


        ''' <summary>
        ''' Liefert die obere Koordinate der Reihe
        ''' </summary>
        Private Function getY_Oben_mm() As Double
            Dim erg As Double = Double.MaxValue

            For Each Einheit As IGeneratorEinheit In m_Einheiten
                ' Top and bottom are found across every module in every unit, not from the unit's
                ' own edges.
                For Each modul As PVModul In Einheit.PV_Module
                    erg = Math.Min(modul.Top_cm, erg)
                Next
            Next

            Return erg * 10
        End Function

        ''' <summary>
        ''' Liefert die untere Koordinate der Reihe
        ''' </summary>
        Private Function getY_Unten_mm() As Double
            Dim erg As Double = Double.MinValue

            For Each Einheit As IGeneratorEinheit In m_Einheiten
                For Each modul As PVModul In Einheit.PV_Module
                    erg = Math.Max(modul.Bottom_cm, erg)
                Next
            Next

            Return erg * 10
        End Function


        ''' <summary>
        ''' Receives the start unit and an accumulator list and returns the units that form the row.
        ''' </summary>
        Protected MustOverride Function erweitereReihe(ByVal p_Modul As IGeneratorEinheit, ByVal p_Module As List(Of IGeneratorEinheit)) As List(Of IGeneratorEinheit)

        Protected Overridable Function bildeReiheAusgehendVonModul(ByVal p_Einheit As IGeneratorEinheit) As List(Of IGeneratorEinheit)
            ' Each row starts its search with a new, empty accumulator.
            Return erweitereReihe(p_Einheit, New List(Of IGeneratorEinheit))
        End Function

        Private Sub sortiereModuleVonLinksNachRechts()
            Dim MV As New ModulVergleicherVonLinksNachRechts
            ' List.Sort is not stable, so units with equal left edges may end up in any order.
            m_Einheiten.Sort(MV)
        End Sub

#End Region

#Region "unterklasse"

        Private Class ModulVergleicherVonLinksNachRechts
            Implements IComparer(Of IGeneratorEinheit)

            Public Function Compare(x As IGeneratorEinheit, y As IGeneratorEinheit) As Integer Implements System.Collections.Generic.IComparer(Of IGeneratorEinheit).Compare
                ' Equal left edges count as equal. The final Return -1 is reached only when none
                ' of the three tests holds, as with NaN.
                If x.Left_cm = y.Left_cm Then Return 0
                If x.Left_cm < y.Left_cm Then Return -1
                If x.Left_cm > y.Left_cm Then Return 1
                Return -1
            End Function
        End Class

#End Region

    End Class
End Namespace
