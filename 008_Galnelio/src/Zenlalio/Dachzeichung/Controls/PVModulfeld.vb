Namespace Global.Galnelio.Dachzeichnung.Controls.PVModuleField

    ''' <summary>
    ''' Das Modulfeld der Zeichnung, in dem ein TRICF-Modul liegt (PVModulTRICF.Dachelement), mit seinem
    ''' Randabstand in m; gelesen von den Sturmbereichen des TRICF box Süd (Zenlalio/Modulfeld/TRICFboxSuedAufstaenderung.8.vb).
    ''' </summary>
    Public Class PVModulfeld
        Public Property dRandabstand_m As Double
    End Class

End Namespace
