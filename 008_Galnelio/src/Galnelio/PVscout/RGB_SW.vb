Namespace Galnelio.PVscout

    ''' <summary>
    ''' Druckfarben, die im Schwarz-Weiß-Druck (ModDruck.AusdruckSW) schwarz werden.
    ''' </summary>
    Public Module RGB_SW

        Public ReadOnly Property Blue As Color
            Get
                If ModDruck.AusdruckSW Then Return Color.Black
                Return Color.Blue
            End Get
        End Property

    End Module

End Namespace
