Namespace Galnelio.Artikel

    ' The lowest licence level an article is offered at: the database lookups (ModPVscout.67) take it
    ' from the availability list and leave out articles above the licence level; 0 offers it to all.

    Partial Public Class PVModul
        Public Property MinLizenz As Integer
    End Class

    Partial Public Class Wechselrichter
        Public Property MinLizenz As Integer
    End Class

End Namespace
