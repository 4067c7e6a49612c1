Namespace PVscout.Gestellsystem.IXRATEC

' Written from the caller (UserDachZeichnung.15, which counts no rafters for this system when its
' designation holds a given text): the designation, held; empty until set.
Partial Public Class ReDuceEinlagigTrapez

    Public Property Bezeichnung As String = String.Empty

End Class

End Namespace
