Imports Calnovia.Montagesysteme.Ausgangswerte

Public Class classZonen
    Implements IZone

    ''' <summary>
    ''' Both load objects exist from construction, so readers get zeroed values rather than Nothing.
    ''' The setters accept any implementation of ILasten.
    ''' </summary>
    Private _Lasten As ILasten = New classLasten
    Private _HorizontalSchub As ILasten = New classLasten
    Private _Zonenname As String

    Public Property AbhebendeLasten() As ILasten Implements IZone.AbhebendeLasten
        Get
            Return _Lasten
        End Get
        Set(value As ILasten)
            _Lasten = value
        End Set
    End Property

    Public Property Horizontalschub() As ILasten Implements IZone.Horizontalschub
        Get
            Return _HorizontalSchub
        End Get
        Set(value As ILasten)
            _HorizontalSchub = value
        End Set
    End Property

    Public Property ZonenName() As String Implements IZone.ZonenName
        Get
            Return _Zonenname
        End Get
        Set(value As String)
            _Zonenname = value
        End Set
    End Property
End Class
