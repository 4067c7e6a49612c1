Namespace Controls
    ' Members the makers' module fields (008 */Modulfeld/) read on a roof member; written from those
    ' callers. Values without a source in the drawing are held (default until set).
    Partial Class Dachkonstruktion

        Public Property Dehnungsfuge As Boolean
        Public Property Grad As Double
        Public Property FlaechenId As Integer
        Public Property NeigungID As Integer
        Public Property Dachlattenmassnahme As Boolean
        Public Property sparrenuntereichkante As Double
        Public Property IstGedrehtInnerhalbDachfläche As Boolean = True

        Public ReadOnly Property IstInnerhalbAnzuzeigenderDachfläche As Boolean
            Get
                Return Me.IstDachkonstruktionSichtbar()
            End Get
        End Property

        ' Width of the member across its axis, in cm.
        Public Function BreiteInCm() As Double
            Return Math.Min(Me.DachkonstruktionsSize_cm.Width, Me.DachkonstruktionsSize_cm.Height)
        End Function
        Public ReadOnly Property Breite As Double
            Get
                Return Me.BreiteInCm()
            End Get
        End Property

        Public Sub BringToFront()
        End Sub

    End Class
End Namespace

Namespace Controls
    ' The occupancy of a roof member in one direction, per index (cm): held ranges, 0 where none
    ' is set (written from the LANDANEX two-layer insertion field, 008 LANDANEX/EinlegesystemZweilagig.vb).
    Public Class Belegung
        Public ReadOnly Property Minima As New List(Of Double)
        Public ReadOnly Property Maxima As New List(Of Double)
        Public Function minimum(ByVal p_Index As Integer) As Double
            If p_Index < 0 OrElse p_Index >= Me.Minima.Count Then Return 0
            Return Me.Minima(p_Index)
        End Function
        Public Function maximum(ByVal p_Index As Integer) As Double
            If p_Index < 0 OrElse p_Index >= Me.Maxima.Count Then Return 0
            Return Me.Maxima(p_Index)
        End Function
    End Class

    Partial Class Dachkonstruktion
        Public ReadOnly Property XBelegungEingabe As New Belegung
        Public ReadOnly Property YBelegungEingabe As New Belegung
        Public ReadOnly Property XBelegung As New Belegung
        Public ReadOnly Property YBelegung As New Belegung
        Public Property istBelegbarEingabe As Boolean
        ' Whether the member takes ground rails: every member does until told otherwise (no occupancy is computed).
        Public Property fellRails As Boolean = True
        Public Function getXBelegung(ByVal p_mitEingabe As Boolean) As Belegung
            Return Me.XBelegung
        End Function
        Public Function getYBelegung(ByVal p_mitEingabe As Boolean) As Belegung
            Return Me.YBelegung
        End Function
    End Class
End Namespace
