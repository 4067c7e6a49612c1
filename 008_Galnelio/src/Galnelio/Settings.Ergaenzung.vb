Namespace Galnelio
    ''' <summary>
    ''' Aus den Aufrufern geschrieben (GUI/PVGenerator/UserMenuDachzeichnung.8): die Schalter der Schattenlegende, die das
    ''' Menü der Dachzeichnung anhakt und mit denen es die Legende anlegt: ob die Legende gezeigt wird, und je
    ''' Sonnenstandswinkel (30°, 45°, 60°, 75°), ob seine Schattenfarbe darin steht. Vorgabe: alles gezeigt.
    ''' </summary>
    Partial Public Class Settings

        Public Property ShowLegendeSchattenanalyse As Boolean = True
        Public Property SchattenWinkel30 As Boolean = True
        Public Property SchattenWinkel45 As Boolean = True
        Public Property SchattenWinkel60 As Boolean = True
        Public Property SchattenWinkel75 As Boolean = True

    End Class
End Namespace
