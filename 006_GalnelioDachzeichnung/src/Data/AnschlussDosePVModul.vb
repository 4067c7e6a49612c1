Imports System.Xml

Namespace Data

    ''' <summary>
    ''' Die Daten einer Anschlussdose eines PV-Moduls, wie sie mit der Dachzeichnung gespeichert werden.
    ''' </summary>
    Public Class AnschlussDosePVModul
        Inherits Item

    End Class

End Namespace
