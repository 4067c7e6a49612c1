' Provides the settings this InitKlasse subclass returns: the path from
' ModPfadangaben.getPfadVerguetungs, a delegate to the shared text lookup in Galnelio.Sprache, and
' a list of prefix strings.
Imports Galnelio.Wirtschaftlichkeit

Public Class InitWirtschaftlichkeit
    Inherits InitKlasse

    Public Overrides Function GetPfadEinspeiseverguetungsdatei() As String
        Return ModPfadangaben.getPfadVerguetungs()
    End Function

    Public Overrides Function GetText() As delegateGetText
        Return New delegateGetText(AddressOf Galnelio.Sprache.Sprache.getText)
    End Function

    Public Overrides Function GetPrefix() As List(Of String)
        Dim _prefix As New List(Of String)
        _prefix.Add(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(273540))
        _prefix.Add(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(273562))
        _prefix.Add(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(273584))
        _prefix.Add(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(273606))
        ' An empty string is always added as the fifth and last prefix, after the four looked-up
        ' values.
        _prefix.Add("")
        Return _prefix
    End Function
End Class
