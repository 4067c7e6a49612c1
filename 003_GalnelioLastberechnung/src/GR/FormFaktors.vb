' Supplies the GR shape factor and snow load. FormFaktor maps roof pitch to a factor: the full
' constant up to the middle limit, zero above the upper limit, and a linear decrease in between.
' Schneelast looks up a ground value by the site's snow zone in a three-entry table and raises it
' with site altitude. It then multiplies that value by the shape-factor value passed to its
' constructor.
Namespace GR

    Friend Class FormFaktor
        Inherits Lastberechnung.FormFaktor

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Dach As [Interface].Statik.IDach)
            MyBase.New(p_Dach)
        End Sub

        Public Overrides Function berechne() As Decimal
            If Me.m_Dach.Neigung_Grad <= c_MittlereGrenze Then
                Return c_Faktor
            ElseIf Me.m_Dach.Neigung_Grad > c_ObereGrenze Then
                Return 0
            Else
                ' Between the limits the factor falls linearly with pitch and reaches 0 at
                ' c_ObereGrenze; the slope is c_Faktor divided by c_MittlereGrenze.
                Return c_Faktor * (c_ObereGrenze - Me.m_Dach.Neigung_Grad) / c_MittlereGrenze
            End If
        End Function

    End Class

#Region "Schneelast"
    Friend Class Schneelast
        Inherits Lastberechnung.SchneeLast

        ''' <summary>
        ''' Leerer Konstruktor
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Konstruktor für GR-Schneelast bei gegebenen Formfaktor
        ''' </summary>
        Public Sub New(ByVal p_Standort As [Interface].Statik.IStandort, ByVal p_FormFaktorWert As Decimal)
            MyBase.New(p_Standort, p_FormFaktorWert)
        End Sub

        ''' <summary>
        ''' Definiert die Max. Schneelastzone die berechnet werden kann.
        ''' </summary>
        Protected Overrides ReadOnly Property m_MaxSchneelastZone() As Integer
            Get
                ' This is the highest valid zone index, which is 2 for the three-entry table.
                Return CType(c_SchneelastZoneZuFaktoren, Array).GetLength(0) - 1
            End Get
        End Property

        ''' <summary>
        ''' Out-of-range zones are clamped to 0..2, and the clamped value is assigned back to
        ''' m_Standort.SchneelastZone before the lookup.
        ''' </summary>
        Public Overrides Function berechneSchneeLastAmBoden() As Decimal
            'Vereinfachung in Massnahme#1:
            'Wenn Schneelastzone grösser array-groesse, = max-Schneelastzone
            'wenn schneelastzone kleiner 0, setze schneelastzone auf 0
            If m_Standort.SchneelastZone >= CType(c_SchneelastZoneZuFaktoren, Array).Length _
                Then m_Standort.SchneelastZone = CType(c_SchneelastZoneZuFaktoren, Array).Length - 1
            If m_Standort.SchneelastZone < 0 _
            Then m_Standort.SchneelastZone = 0
            ' Zone 1 at HNN_m 917 gives 0.8 × (1 + 1²) = 1.6.
            Return CType(c_SchneelastZoneZuFaktoren, Decimal())(m_Standort.SchneelastZone) * (1 + ((m_Standort.HNN_m / 917) ^ 2))
        End Function

        Private Shared c_SchneelastZoneZuFaktoren As Object
        Shared Sub New()
            Dim SchneelastZoneZuFaktoren As Decimal() = New Decimal(2) {}
            'Bereich 200 - 800 m
            SchneelastZoneZuFaktoren(0) = 0.4
            'Bereich 800 - 1800m
            SchneelastZoneZuFaktoren(1) = 0.8
            'Bereich 1800 - 2400m
            SchneelastZoneZuFaktoren(2) = 1.7

            c_SchneelastZoneZuFaktoren = SchneelastZoneZuFaktoren
        End Sub

        Public Overrides Function berechne() As Decimal
            ' Multiplies the ground snow load by the shape-factor value given at construction.
            Return Me.berechneSchneeLastAmBoden * Me.m_FormFaktorWert
        End Function
    End Class
#End Region
End Namespace
