' Pairs a zone name with two ILasten result sets, AbhebendeLasten and Horizontalschub.
Namespace Ausgangswerte
Public Interface IZone
    Property ZonenName As String
    Property AbhebendeLasten As ILasten
    Property Horizontalschub As ILasten
End Interface
End Namespace
