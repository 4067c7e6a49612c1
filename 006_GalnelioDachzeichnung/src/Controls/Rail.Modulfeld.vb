Imports System.Drawing

Namespace Controls
    ' How one rail lies to another, as the makers' module fields ask it (Rail.lageZu).
    Public Enum RailLage
        Keine
        Kreuzung
        Parallel
    End Enum

    ' Members the makers' module fields (008 */Modulfeld/) read on a rail; written from those
    ' callers. Flags are held values.
    Partial Class Rail

        Public Property checkAlways As Boolean
        Public Property istAufgeschraubteMittelklemme As Boolean

        Public ReadOnly Property Offset As PointF
            Get
                Return Me.positionInCM
            End Get
        End Property

        Public ReadOnly Property center As PointF
            Get
                Return New PointF(Me.positionInCM.X + Me.RailSize.Width / 2.0F, Me.positionInCM.Y + Me.RailSize.Height / 2.0F)
            End Get
        End Property

        ' The rail's position across its run (its top edge in cm), as the fields compare rails by it.
        Public ReadOnly Property Y As Single
            Get
                Return Me.positionInCM.Y
            End Get
        End Property

        ' The rail's top edge in mm (Top_cm * 10), as 008 UserDachZeichnung.16 lays the simulated load of a longer rail in mm.
        Public ReadOnly Property Y0 As Single
            Get
                Return Me.Top_cm * 10.0F
            End Get
        End Property

        Public ReadOnly Property Laenge As Double
            Get
                Return Me.Laenge_m
            End Get
        End Property

        ' The rail's run across the rows: a rail stands for its own run, placed by its top edge.
        Public ReadOnly Property Strecke As Rail
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property Dimension1_Lage As Double
            Get
                Return Me.Top_cm
            End Get
        End Property

        Private ReadOnly Property Flaeche_cm As RectangleF
            Get
                Return New RectangleF(Me.positionInCM, Me.RailSize)
            End Get
        End Property

        ' Two rails cross when they run in different directions and their areas meet.
        Public Function KreuztAndereSchiene(ByVal p_Schiene As Rail) As Boolean
            Return Me.lageZu(p_Schiene) = RailLage.Kreuzung
        End Function
        Public Function KreuzungMitSchiene(ByVal p_Schiene As Rail) As Boolean
            Return Me.KreuztAndereSchiene(p_Schiene)
        End Function

        Public Function lageZu(ByVal p_Schiene As Rail) As RailLage
            If p_Schiene Is Nothing OrElse p_Schiene Is Me Then Return RailLage.Keine
            If Me.istHorizontal() = p_Schiene.istHorizontal() Then Return RailLage.Parallel
            If Me.Flaeche_cm.IntersectsWith(p_Schiene.Flaeche_cm) Then Return RailLage.Kreuzung
            Return RailLage.Keine
        End Function


        ' The load area of a support (TRICF box east-west ballast, .4, counts the supports of a module's
        ' load area); held, Nothing until set.
        Public Property Lastbereich As Object

        ' Whether the drawing lets the rail be selected (TRICF box east-west supports, .2); held.
        Public Property Selectable As Boolean

    End Class
End Namespace
