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
