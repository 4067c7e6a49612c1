Imports Xunit

Public Class AnwenderdatenordnerTest

    ''' <summary>
    ''' Der Anwenderdatenordner des Programms (getPfadAnwenderDaten) liegt während der Tests in deren
    ''' eigenem Ordner, nicht bei den Anwenderdaten des Rechners.
    ''' </summary>
    <Fact>
    Public Sub Tests_lesen_ihre_eigenen_Anwenderdaten()
        Assert.StartsWith(Testanwenderdaten.Ordner, ModPfadangaben.getPfadAnwenderDaten())
    End Sub

End Class
