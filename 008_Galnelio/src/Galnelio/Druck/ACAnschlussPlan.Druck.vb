Namespace Galnelio.ACAnschlussPlan

    Partial Public Class ACAnschlussPlan
        ''' <summary>
        ''' Ob die Wechselrichter phasenverschoben angeschlossen sind (der AC-Plan druckt dann die
        ''' Phasen L1, L2, L3, N); von den Ausdrucken her geschrieben, gehalten (False: symmetrisch).
        ''' </summary>
        Public Property bPhasenVerschiebung As Boolean
    End Class

End Namespace
