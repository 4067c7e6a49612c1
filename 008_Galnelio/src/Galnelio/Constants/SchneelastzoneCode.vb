' Holds the integer keys for snow-load zones as constants. The plain zones run from 0 to 9, and
' the intermediate zones are numbered outside that range.
Namespace Galnelio.Constants

    ''' <summary>
    ''' Die landesunabhängigen Schneelastzonen-Schlüssel, wie Standort.getSchneelastZone sie
    ''' liefert (1 bis 4); die Zwischenzonen haben eigene Nummern.
    ''' </summary>
    Public NotInheritable Class SchneelastzoneCode
        ''' <summary>
        ''' Zero lies below every zone key, so UNBEKANNT cannot collide with a real zone.
        ''' </summary>
        Public Const UNBEKANNT As Integer = 0
        Public Const ZONE_1 As Integer = 1
        Public Const ZONE_2 As Integer = 2
        Public Const ZONE_3 As Integer = 3
        Public Const ZONE_4 As Integer = 4
        Public Const ZONE_5 As Integer = 5
        Public Const ZONE_6 As Integer = 6
        Public Const ZONE_7 As Integer = 7
        Public Const ZONE_8 As Integer = 8
        Public Const ZONE_9 As Integer = 9
        Public Const ZONE_1A As Integer = 11
        Public Const ZONE_2A As Integer = 21
        Public Const ZONE_A1 As Integer = 101
    End Class

End Namespace
