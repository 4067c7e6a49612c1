Namespace Galnelio.Interface.Diagrammtypen

    ''' <summary>
    ''' Die Markierung, die das Diagramm an die Punkte einer Datenreihe zeichnet.
    ''' </summary>
    Public Enum enumMarker
        Keine
        KreisLeer
        KreiseGefüllt
        QuadratLeer
        QuadratGefüllt
        HorizontalerStrich
        KreuzQuerr
        KreuzNormal
        Strich
    End Enum

End Namespace
