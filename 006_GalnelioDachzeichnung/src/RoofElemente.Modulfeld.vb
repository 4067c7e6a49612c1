' Members the makers' module fields (008 */Modulfeld/) read on the roof elements; written from
' those callers. Values without a source in the drawing are held (default until set).
Partial Public Class RoofElemente

    Public Property FreesDach As Boolean
    ' Rail width and timber batten height in cm, as the fields offset points by half of them.
    Public Property SchienenBreite As Double
    Public Property HoeheHolzlattung As Double

    ' Ground profiles of the east-west fields: per key a list of (article, position).
    Public ReadOnly Property ListeTupleBodenprofile As New Hashtable

    ' Orders the ground profiles of one key by position, then by article.
    Public Class TupleListeRoofTypeComparer
        Implements IComparer(Of Tuple(Of String, Single))
        Public Function Compare(x As Tuple(Of String, Single), y As Tuple(Of String, Single)) As Integer Implements IComparer(Of Tuple(Of String, Single)).Compare
            Dim ergebnis As Integer = x.Item2.CompareTo(y.Item2)
            If ergebnis <> 0 Then Return ergebnis
            Return String.Compare(x.Item1, y.Item1, StringComparison.Ordinal)
        End Function
    End Class

    ' Roof-area types of flat and trapezoidal roofs, with the mounting kinds the fields ask for.
    Public Class Typflaeche
        Public Property hatTyp_AngestellteMontage As Boolean
        Public Property hatTypMitWPunkt As Boolean
    End Class
    Public Property TypflaecheFlachdach As New Typflaeche
    Public Property TypflaecheKassettenTrapez As New Typflaeche
    Public Shared Function tabelleHatTypMitWPunkt(ByVal p_Typflaeche As Typflaeche) As Boolean
        Return p_Typflaeche IsNot Nothing AndAlso p_Typflaeche.hatTypMitWPunkt
    End Function

End Class
