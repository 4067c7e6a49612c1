Namespace Galnelio.Typ

    ''' <summary>
    ''' Stationen einer DC-Verkabelung, zwischen denen Kabelstrecken liegen: Wechselrichter, DC-Freischalter,
    ''' Modulverteiler der ersten und zweiten Stufe, Y-Stecker, PV-Generator.
    ''' </summary>
    Public Enum PerepherieIndex
        WR
        DCF
        MV1
        MV2
        YST
        PV
    End Enum

End Namespace
