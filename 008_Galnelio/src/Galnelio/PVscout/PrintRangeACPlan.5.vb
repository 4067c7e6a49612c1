Namespace Galnelio.PVscout

Partial Public Class PrintRangeACPlan
    Inherits PrintRange

End Class

End Namespace
