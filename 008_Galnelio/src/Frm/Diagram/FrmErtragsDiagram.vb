' Holds only an empty form class declaration, which has no members.
Namespace Frm.Diagram
Public Class FrmErtragsDiagram

End Class
End Namespace
