Namespace PVscout.BaseGestellsystem

    Partial Public Class Velterex

        ''' <summary>
        ''' Aus dem Aufrufer geschrieben (UserModulfeld.4, AktiviereQuerUndLaengsMontage): ob das System die Module quer
        ''' montiert; gehaltener Wert, ohne ihn längs.
        ''' </summary>
        Public Property QuerMontageErlaubt As Boolean

    End Class

End Namespace
