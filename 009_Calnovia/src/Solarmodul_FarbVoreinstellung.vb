''' <summary>
''' Holds one colour preset, made of minimum and maximum row offsets, minimum and maximum column
''' offsets, and the colour for that range. All values are fixed in the constructor and exposed only
''' through read-only properties, so an instance cannot change after it is created.
''' </summary>
Public Class Solarmodul_FarbVoreinstellung

    Private mOffsetVonReihenindexMin As Integer
    Private mOffsetVonReihenindexMax As Integer
    Private mOffsetVonSpaltenindexMin As Integer
    Private mOffsetVonSpaltenindexMax As Integer
    Private mFarbe As enumColorsBelegung

    ''' <summary>
    ''' The values are stored as passed, and nothing checks that each minimum is not greater than
    ''' its maximum.
    ''' </summary>
    Public Sub New(ByVal par_OffsetVonReihenindexMin As Integer, ByVal par_OffsetVonReihenindexMax As Integer, ByVal par_OffsetVonSpaltenindexMin As Integer, ByVal par_OffsetVonSpaltenindexMax As Integer, ByVal par_Farbe As enumColorsBelegung)
        Me.mOffsetVonReihenindexMin = par_OffsetVonReihenindexMin
        Me.mOffsetVonReihenindexMax = par_OffsetVonReihenindexMax
        Me.mOffsetVonSpaltenindexMin = par_OffsetVonSpaltenindexMin
        Me.mOffsetVonSpaltenindexMax = par_OffsetVonSpaltenindexMax
        Me.mFarbe = par_Farbe
    End Sub

    Public ReadOnly Property OffsetVonReihenindexMin() As Integer
        Get
            Return Me.mOffsetVonReihenindexMin
        End Get
    End Property

    Public ReadOnly Property OffsetVonReihenindexMax() As Integer
        Get
            Return Me.mOffsetVonReihenindexMax
        End Get
    End Property

    Public ReadOnly Property OffsetVonSpaltenindexMin() As Integer
        Get
            Return Me.mOffsetVonSpaltenindexMin
        End Get
    End Property

    Public ReadOnly Property OffsetVonSpaltenindexMax() As Integer
        Get
            Return Me.mOffsetVonSpaltenindexMax
        End Get
    End Property

    Public ReadOnly Property Farbe() As enumColorsBelegung
        Get
            Return Me.mFarbe
        End Get
    End Property

End Class
