' Holds shared colour settings as static properties, so a value assigned anywhere is seen by every
' reader in the process without passing an instance around. Nothing here assigns them, so a reader
' that runs before any assignment gets the default.
Namespace LANDANEX.Modulfeld

    ' Written from its caller (FlexSuedAufstaenderung.2.vb getFarbeBereich): the colours the south
    ' Flex field marks its ballast areas with. No colour values are given anywhere; each is held
    ' (Color.Empty until set).
    Public Class HelperFarbe
        ''' <summary>
        ''' cKonsole stands alone; the other sixteen come in pairs, an ErsteModule and an
        ''' InnereModule colour for each zone name.
        ''' </summary>
        Public Shared Property cKonsole As System.Drawing.Color
        ''' <summary>
        ''' These eight Windfang properties repeat the four zone names of the unprefixed eight
        ''' below, so a new zone needs four properties.
        ''' </summary>
        Public Shared Property cWindfangNordeckeErsteModule As System.Drawing.Color
        Public Shared Property cWindfangNordeckeInnereModule As System.Drawing.Color
        Public Shared Property cWindfangRandzoneErsteModule As System.Drawing.Color
        Public Shared Property cWindfangRandzoneInnereModule As System.Drawing.Color
        Public Shared Property cWindfangZwischenzoneErsteModule As System.Drawing.Color
        Public Shared Property cWindfangZwischenzoneInnereModule As System.Drawing.Color
        Public Shared Property cWindfangInnerezoneErsteModule As System.Drawing.Color
        Public Shared Property cWindfangInnerezoneInnereModule As System.Drawing.Color
        Public Shared Property cNordeckeErsteModule As System.Drawing.Color
        Public Shared Property cNordeckeInnereModule As System.Drawing.Color
        Public Shared Property cRandzoneErsteModule As System.Drawing.Color
        Public Shared Property cRandzoneInnereModule As System.Drawing.Color
        Public Shared Property cZwischenzoneErsteModule As System.Drawing.Color
        Public Shared Property cZwischenzoneInnereModule As System.Drawing.Color
        Public Shared Property cInnerezoneErsteModule As System.Drawing.Color
        Public Shared Property cInnerezoneInnereModule As System.Drawing.Color
    End Class

End Namespace
