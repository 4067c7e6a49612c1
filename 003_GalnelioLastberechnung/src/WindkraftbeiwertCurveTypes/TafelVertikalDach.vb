Namespace WindkraftbeiwertCurveTypes

    ''' <summary>
    ''' Basis der länderspezifischen Windkraftbeiwerte für vertikale Tafeln auf Dächern.
    ''' </summary>
    Class TafelVertikalDach

    End Class

End Namespace
