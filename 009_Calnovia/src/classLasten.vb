' Stores four Double values, Cpi, Cps, F and Req_g, behind ILasten. Each starts at 0, and the
' setters keep whatever they receive without range checks. classZonen creates one instance for
' each of its AbhebendeLasten and Horizontalschub defaults.
Imports Calnovia.Montagesysteme.Ausgangswerte

Public Class classLasten
    Implements ILasten

    Private _Cpi As Double

    Public Property Cpi() As Double Implements ILasten.Cpi
        Get
            Return _Cpi
        End Get
        Set(ByVal value As Double)
            _Cpi = value
        End Set
    End Property

    Private _Cps As Double

    Public Property Cps() As Double Implements ILasten.Cps
        Get
            Return _Cps
        End Get
        Set(ByVal value As Double)
            _Cps = value
        End Set
    End Property

    Private _F As Double

    Public Property F() As Double Implements ILasten.F
        Get
            Return _F
        End Get
        Set(ByVal value As Double)
            _F = value
        End Set
    End Property

    Private _Req_g As Double

    Public Property Req_g() As Double Implements ILasten.Req_g
        Get
            Return _Req_g
        End Get
        Set(ByVal value As Double)
            _Req_g = value
        End Set
    End Property
End Class
