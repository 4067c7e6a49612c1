Namespace Galnelio.Auslegung.Enum

    ''' <summary>
    ''' Hersteller- bzw. gerätespezifische Regeln, nach denen die Strangverschaltung eines
    ''' Wechselrichters ausgelegt wird. Ohne besondere Regel gilt Standard (0).
    ''' </summary>
    Public Enum AuslegungsVariante
        Standard = 0
        Accuro_1200_1800_SolMaster
        Accuro_2000_SolMaster
        Accuro_3000_SolMaster
        Aurion_4000
        BenningHP340HCI
        DiehlNewHP
        Diehl_M151253WR
        Fronius_Symo_WEx
        GeradeStrangAnzahl
        GeradeStrangAnzahlErsterMpp
        ITMpower
        KOSTAL
        KacoSupermax
        MitDCOptimierer
        Mtp
        PV_zu_Wechselrichter_in_Reihe
        PV_zu_Wechselrichter_parallel
        SMA
        SolarEdge
        Solectria
        Speicher
        Sungrow
        ViessmannVitovalorPV3
        XTRm
        Xtraflex22
        xtraINone380vac
    End Enum

End Namespace
