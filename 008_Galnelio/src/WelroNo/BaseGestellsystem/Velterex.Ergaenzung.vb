Namespace PVscout.BaseGestellsystem

    Partial Public Class Velterex

        ''' <summary>
        ''' Aus dem Aufrufer geschrieben (UserModulfeld.4, AktiviereQuerUndLaengsMontage): ob das System die Module quer
        ''' montiert; gehaltener Wert, ohne ihn längs.
        ''' </summary>
        Public Property QuerMontageErlaubt As Boolean


        ''' <summary>Ob das System auf einem Flachdach steht: dort baut die Oberfläche Console (UserGestellsystemVelterex.2).</summary>
        Public ReadOnly Property istFlachdach As Boolean
            Get
                Return Me.GestellsystemArtAufDach = Ixdalio.Typ.GestellsystemArt.CONSOLE
            End Get
        End Property

    End Class

End Namespace
