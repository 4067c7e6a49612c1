Namespace Gestellsystem

    ''' <summary>
    ''' Used by Abstand.vb (ReadXml/WriteXml): the XML attribute names of the clamp
    ''' and module distances, each the name of its enum value (Tag.X.ToString).
    ''' </summary>
    Friend NotInheritable Class Language

        Private Sub New()
        End Sub

        Public Enum Tag
            KlemmabstandLinks
            KlemmabstandRechts
            KlemmAbstandObenMM
            KlemmAbstandUnten
            ModulAbstandObenUntenHochkantMontageEinlagig
            ModulAbstandLinksRechtsHochkantMontageEinlagig
            ModulAbstandObenUntenQuerMontageEinlagig
            ModulAbstandLinksRechtsQuerMontageEinlagig
            ModulAbstandObenUntenHochkantMontageZweilagig
            ModulAbstandLinksRechtsHochkantMontageZweilagig
            ModulAbstandObenUntenQuerMontageZweilagig
            ModulAbstandLinksRechtsQuerMontageZweilagig
        End Enum

    End Class

End Namespace
