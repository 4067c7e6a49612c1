' The company settings (colours, banner, menu) of ModPVscout, read by the Style classes.
Partial Public Module ModPVscout

    Public c_FirmenEinstellungen As FirmenEinstellungen

End Module
