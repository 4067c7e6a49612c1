''' <summary>
''' Maßstab der Dachzeichnung.
''' </summary>
Friend NotInheritable Class Globals

    ''' <summary>
    ''' Zeichnungseinheiten je Zentimeter bei Zoom 1: ein Rand von 1 wird mit dem Zoom skaliert,
    ''' wie die festen Ränder GetRandRegion(region, 1, 1, 1, 1) der Sparren.
    ''' </summary>
    Friend Const mmFactor As Single = 1.0F

    Private Sub New()
    End Sub

End Class
