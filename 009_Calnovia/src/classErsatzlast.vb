' Carries one IErsatzlast record with Ausrichtung, FarbNummer, qd, qk and Zonenname as plain
' fields; only Ausrichtung is normalised.
Imports Calnovia.Montagesysteme.Ausgangswerte

Public Class classErsatzlast
    Implements IErsatzlast

    Private _Ausrichtung As String
    ''' <summary>
    ''' Normalised on both set and get by trimming and upper-casing, so "  ost " is stored and read
    ''' as "OST"; comparisons against it should use upper case.
    ''' </summary>
    Public Property Ausrichtung() As String Implements IErsatzlast.Ausrichtung
        Get
            Return UCase(Trim(_Ausrichtung))
        End Get
        Set(value As String)
            _Ausrichtung = UCase(Trim(value))
        End Set
    End Property

    Private _Farbnummer As Integer
    Public Property FarbNummer() As Integer Implements IErsatzlast.FarbNummer
        Get
            Return _Farbnummer
        End Get
        Set(value As Integer)
            _Farbnummer = value
        End Set
    End Property

    Private _qd As [Double]
    Public Property qd() As [Double] Implements IErsatzlast.qd
        Get
            Return _qd
        End Get
        Set(value As [Double])
            _qd = value
        End Set
    End Property

    Private _qk As [Double]
    Public Property qk() As [Double] Implements IErsatzlast.qk
        Get
            Return _qk
        End Get
        Set(value As [Double])
            _qk = value
        End Set
    End Property

    Private _Zonenname As String
    ''' <summary>
    ''' Unlike Ausrichtung, the zone name is stored exactly as given, so case and surrounding spaces
    ''' matter.
    ''' </summary>
    Public Property Zonenname() As String Implements IErsatzlast.Zonenname
        Get
            Return _Zonenname
        End Get
        Set(value As String)
            _Zonenname = value
        End Set
    End Property
End Class
