Namespace Controls
    ' Members the makers' module fields (008 */Modulfeld/) read and set on a module; written from
    ' those callers. Flags and records are held values (default until a field sets them).
    Partial Class PVModul

        Public Property CanSetPvmsItemsNow As Boolean
        Public Property hasModulhalter As Boolean
        Public Property VerlaengertRichtigkeit As Boolean
        Public Property istEndmodulFuerAnzahlModulHalter As Boolean
        Public Property IstIsoliert As Boolean
        Public Property Modulbefestigung As Object
        Public Property Unterkonstruktion As Object
        Public Property Beschreibung As String = String.Empty
        Public Property cptTyp As Integer

        ' The field's edge-area test sets this; the three names the fields read give the same flag.
        Public Property IstInRandbereich As Boolean
        Public ReadOnly Property IstImRandbereich As Boolean
            Get
                Return Me.IstInRandbereich
            End Get
        End Property
        Public ReadOnly Property IstRandmodul As Boolean
            Get
                Return Me.IstInRandbereich
            End Get
        End Property

        Public Sub setzeModulIsoliert(ByVal p_Isoliert As Boolean)
            Me.IstIsoliert = p_Isoliert
        End Sub

        ' The fields scale these by 10 to mm: lower edge and height in cm.
        Public ReadOnly Property Y_Unten_mm As Double
            Get
                Return Me.Bottom_cm
            End Get
        End Property
        Public ReadOnly Property Y_Hoehe_mm As Double
            Get
                Return (Me.Bottom_cm - Me.Top_cm) * 10
            End Get
        End Property

        ' Position along the first dimension (the row): the module's top edge in cm; the fields
        ' group modules and supports of one row by it.
        Public ReadOnly Property Dimension1_Lage As Double
            Get
                Return Me.Top_cm
            End Get
        End Property

        Public Function getAzimuth() As Single
            Return CSng(Me.GesamtAusrichtung_Grad)
        End Function

        Public ReadOnly Property GeneratorEinheitId As Integer
            Get
                Dim einheit As BasisEinheit = TryCast(Me.PvGeneratorEinheit, BasisEinheit)
                If einheit Is Nothing Then Return 0
                Return einheit.ID
            End Get
        End Property

    End Class
End Namespace
