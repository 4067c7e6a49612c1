' Die Tests einer Klasse nach der anderen: sie teilen den Zustand der Module (g_projekt, die
' Benutzerdatenbanken, die Navigation), und libgdiplus zeichnet nicht aus mehreren Threads zugleich.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: Xunit.TestCollectionOrderer("App.Tests.Testablauf", "App.Tests")>

''' <summary>
''' Die Klassen in der Reihenfolge ihrer Namen, in jedem Lauf dieselbe (xunit mischt sie sonst in jedem Lauf neu, und was
''' eine Klasse im geteilten Zustand zurücklässt, trifft dann jedes Mal eine andere).
''' </summary>
Public Class Testablauf
    Implements Xunit.ITestCollectionOrderer

    Public Function OrderTestCollections(ByVal p_Sammlungen As IEnumerable(Of Xunit.Abstractions.ITestCollection)) As IEnumerable(Of Xunit.Abstractions.ITestCollection) Implements Xunit.ITestCollectionOrderer.OrderTestCollections
        Return p_Sammlungen.OrderBy(Function(s) s.DisplayName)
    End Function

End Class
