Namespace PVscout.Dachzeichnung

    ' Used by the survey import, PVscout/Module.Main: what a surveyed roof drawing holds
    ' besides its corners and modules: the shift of the survey against the origin (in mm), the reference
    ' it is aligned to (Nothing: none), and the surveyed hall, its size in mm and whether it is shown.
    Partial Public Class DatenDachzeichnung

        Public Property Verschiebung As System.Drawing.Size
        Public Property Referenz As Object
        Public Property HallenBreite_mm As Integer
        Public Property HallenLaenge_mm As Integer
        Public Property HalleAnzeigen As Boolean

    End Class

End Namespace
