' Zahlen und Wahrheitswerte aus dem Text der Importdateien (Spalten der Artikel-Importe): was sich
' nicht lesen lässt, gibt den übergebenen Standardwert.
Partial Public Module ModPVscout

    Public Function ToDec(ByVal p_Text As String, Optional ByVal p_Standard As Decimal = 0D) As Decimal
        Dim wert As Decimal
        If Decimal.TryParse(p_Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, wert) Then Return wert
        Return p_Standard
    End Function

    Public Function TextZuDecimal(ByVal p_Text As String, ByVal p_Standard As Decimal) As Decimal
        Return ToDec(p_Text, p_Standard)
    End Function

    Public Function ToDouble(ByVal p_Text As String, ByVal p_Standard As Double) As Double
        Dim wert As Double
        If Double.TryParse(p_Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, wert) Then Return wert
        Return p_Standard
    End Function

    Public Function ToInt(ByVal p_Text As String, ByVal p_Standard As Integer) As Integer
        Dim wert As Integer
        If Integer.TryParse(p_Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, wert) Then Return wert
        Return p_Standard
    End Function

    ''' <summary>
    ''' "True"/"False" in jeder Schreibweise, sonst eine Zahl (ungleich 0 ist wahr).
    ''' </summary>
    Public Function ToBoolean(ByVal p_Text As String, ByVal p_Standard As Boolean) As Boolean
        Dim wert As Boolean
        If Boolean.TryParse(p_Text, wert) Then Return wert
        Dim zahl As Decimal
        If Decimal.TryParse(p_Text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, zahl) Then Return zahl <> 0D
        Return p_Standard
    End Function

    ''' <summary>
    ''' Der Text als Zahl (wie ToDec), sonst p_Standard; so liest das Programm die Werte seiner Artikel
    ''' ("-0,3|..." der Temperaturkoeffizienten).
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function [To](ByVal p_Text As String, ByVal p_Standard As Decimal) As Decimal
        Return ToDec(p_Text, p_Standard)
    End Function

    ''' <summary>
    ''' Der Wert als Decimal; ein Wert, den Decimal nicht fasst (unendlich, keine Zahl, zu groß), gibt p_Standard.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function [To](ByVal p_Wert As Double, ByVal p_Standard As Decimal) As Decimal
        If Double.IsNaN(p_Wert) OrElse Math.Abs(p_Wert) > CDbl(Decimal.MaxValue) Then Return p_Standard
        Return CDec(p_Wert)
    End Function

End Module
