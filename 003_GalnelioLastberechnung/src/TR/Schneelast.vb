' Gives the ground snow load for a site from a table indexed by elevation step and snow load zone.
' It interpolates linearly between steps up to 1000 m, uses fixed rows above that, and then
' multiplies the result by the form factor passed at construction. getHNNIndex and getHNNFaktor
' both read the site height from the base class's m_Standort.
Namespace TR
    Friend Class Schneelast
        Inherits Lastberechnung.SchneeLast

        ''' <summary>
        ''' Elevation steps in metres. Step i spans heights above c_HNN_Stufen_m(i) up to
        ''' c_HNN_Stufen_m(i+1) and maps to table rows i and i+1.
        ''' </summary>
        Private c_HNN_Stufen_m As Integer() = New Integer() {0, 200, 300, 400, 500, 600, 700, 800, 900, 1000}

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Standort As Galnelio.[Interface].Statik.IStandort, ByVal p_FormFaktorWert As Decimal)
            MyBase.New(p_Standort, p_FormFaktorWert)
        End Sub
        ''' <summary>
        ''' Rows 0 to 9 line up with the ten elevation steps, row 10 serves heights above 1000 m up
        ''' to 1500 m, and row 11 serves heights above 1500 m. The column is the snow load zone, 0
        ''' to 3.
        ''' </summary>
        Private Shared c_SchneelastZoneZuHoehenKorrekturFaktor As Single(,) = New Single(,) {
            {0.75F, 0.75F, 0.75F, 0.75F},
            {0.75F, 0.75F, 0.75F, 0.75F},
            {0.75F, 0.75F, 0.75F, 0.8F},
            {0.75F, 0.75F, 0.75F, 0.8F},
            {0.75F, 0.75F, 0.75F, 0.85F},
            {0.75F, 0.75F, 0.8F, 0.9F},
            {0.75F, 0.75F, 0.85F, 0.95F},
            {0.8F, 0.85F, 1.25F, 1.0F},
            {0.8F, 0.95F, 1.3F, 1.5F},
            {0.8F, 1.05F, 1.35F, 1.6F},
            {0.88F, 1.155F, 1.485F, 1.76F},
            {0.92F, 1.2075F, 1.5525F, 1.84F}}

#Region "Überschriebene Berechnung"

        ''' <summary>
        ''' Der maximal wert von der Schneelastzone 
        ''' </summary>
        Protected Overrides ReadOnly Property m_MaxSchneelastZone() As Integer
            Get
                ' The column count minus one, so 3 for the four zone columns.
                Return Me.c_SchneelastZoneZuHoehenKorrekturFaktor.GetLength(1) - 1
            End Get
        End Property

#End Region


#Region "Besonderes"

        Private Function getHNNFaktor() As Single
            ' Fraction of the way through the current step, 0 to 1 inside it. For 250 m the step
            ' is 200 to 300, giving 50 / 100 = 0.5.
            Return (Me.m_Standort.HNN_m - Me.c_HNN_Stufen_m(Me.getHNNIndex())) / (Me.c_HNN_Stufen_m(Me.getHNNIndex() + 1) - Me.c_HNN_Stufen_m(Me.getHNNIndex()))
        End Function

        Private Function getHNNIndex() As Integer
            Dim iHNN As Integer = 0

            For iHNN = 0 To Me.c_HNN_Stufen_m.GetLength(0) - 2
                ' The first step whose lower bound lies below the height and whose upper bound is
                ' at or above it wins, so exactly 300 m gives step 1.
                If Me.m_Standort.HNN_m > Me.c_HNN_Stufen_m(iHNN) Then
                    If Me.m_Standort.HNN_m <= Me.c_HNN_Stufen_m(iHNN + 1) Then
                        Return iHNN
                    End If
                End If
            Next

            ' When no step matched, the last step index 8 is returned.
            Return Me.c_HNN_Stufen_m.GetLength(0) - 2
        End Function

#End Region


#Region "Berechnung"

        Public Overrides Function berechneSchneeLastAmBoden() As Decimal
            ' Heights above 1000 m bypass interpolation and take the fixed row 11 or 10.
            If Me.m_Standort.HNN_m > 1500 Then
                Return Me.c_SchneelastZoneZuHoehenKorrekturFaktor(Me.c_SchneelastZoneZuHoehenKorrekturFaktor.GetLength(0) - 1, Me.m_Standort.SchneelastZone)
            ElseIf Me.m_Standort.HNN_m > 1000 Then
                Return Me.c_SchneelastZoneZuHoehenKorrekturFaktor(Me.c_SchneelastZoneZuHoehenKorrekturFaktor.GetLength(0) - 2, Me.m_Standort.SchneelastZone)
            End If

            ' Linear interpolation between the rows at the step ends. At 250 m in zone 3 this is
            ' 0.75 + (0.8 - 0.75) * 0.5 = 0.775.
            Return Me.c_SchneelastZoneZuHoehenKorrekturFaktor(Me.getHNNIndex(), Me.m_Standort.SchneelastZone) + (Me.c_SchneelastZoneZuHoehenKorrekturFaktor(Me.getHNNIndex() + 1, Me.m_Standort.SchneelastZone) - Me.c_SchneelastZoneZuHoehenKorrekturFaktor(Me.getHNNIndex(), Me.m_Standort.SchneelastZone)) * Me.getHNNFaktor()
        End Function

        Public Overrides Function berechne() As Decimal
            ' Ground load scaled by the form factor. With 0.775 and a factor of 0.8 the result is
            ' 0.62.
            Return Me.berechneSchneeLastAmBoden() * Me.FormFaktorWert
        End Function

#End Region

    End Class

End Namespace
