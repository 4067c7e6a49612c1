' Holds shared electrical reference values: a constant reference voltage of 230 and two ascending
' step lists, cable cross-sections and fuse sizes, which the module constructor fills into Decimal
' arrays.
Namespace Galnelio.Elektrotechnik

Module Konstanten

    ''' <summary>
    ''' Bezugsspannung
    ''' </summary>
    Public Const c_BezugsSpannung As Decimal = 230

    ''' <summary>
    ''' Stufenliste der Kabelquerschnitte
    ''' </summary>
    Public KabelQuerschnittStufen

    ''' <summary>
    ''' Stufenliste der Sicherungsgrößen
    ''' </summary>
    Public Sicherungsstufen

    ''' <summary>
    ''' A module's Sub New runs once, before first use of the module's fields, so both arrays are
    ''' built only once.
    ''' </summary>
    Sub New()

        'Kabelquerschnitt
        Dim kabelArray(20) As Decimal

        kabelArray(0) = 1.5 : kabelArray(1) = 2.5
        kabelArray(2) = 4 : kabelArray(3) = 6
        kabelArray(4) = 10 : kabelArray(5) = 16
        kabelArray(6) = 25 : kabelArray(7) = 35
        kabelArray(8) = 50 : kabelArray(9) = 70
        kabelArray(10) = 95 : kabelArray(11) = 120
        kabelArray(12) = 150 : kabelArray(13) = 185
        kabelArray(14) = 240 : kabelArray(15) = 300
        kabelArray(16) = 400 : kabelArray(17) = 500
        kabelArray(18) = 630 : kabelArray(19) = 800
        kabelArray(20) = 1000

        KabelQuerschnittStufen = kabelArray

        'Sicherungsstufen
        Dim sicherungsArray(17) As Decimal

        sicherungsArray(0) = 0 : sicherungsArray(1) = 10
        sicherungsArray(2) = 16 : sicherungsArray(3) = 20
        sicherungsArray(4) = 25 : sicherungsArray(5) = 32
        sicherungsArray(6) = 35 : sicherungsArray(7) = 40
        sicherungsArray(8) = 50 : sicherungsArray(9) = 63
        sicherungsArray(10) = 80 : sicherungsArray(11) = 100
        sicherungsArray(12) = 125 : sicherungsArray(13) = 160
        sicherungsArray(14) = 200 : sicherungsArray(15) = 250
        sicherungsArray(16) = 315 : sicherungsArray(17) = 400

        Sicherungsstufen = sicherungsArray

    End Sub

End Module

End Namespace
