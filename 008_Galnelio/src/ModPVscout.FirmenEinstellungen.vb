' The company settings (colours, banner, menu) of ModPVscout, which ModPVscout.58 and ModPVscout.63
' both declared: declared once here, read by the Style classes.
Partial Public Module ModPVscout

    Public c_FirmenEinstellungen As FirmenEinstellungen

End Module
