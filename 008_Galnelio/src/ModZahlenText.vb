Imports System.Runtime.CompilerServices
Imports System.Xml

''' <summary>
''' Zahlen und Wahrheitswerte als kulturunabhängiger Text (wie in XML) und zurück; die Artikel
''' schreiben und lesen ihre Werte damit.
''' </summary>
Public Module ModZahlenText

    <Extension()>
    Public Function ToLocaleUniversalString(ByVal p_Wert As Double) As String
        Return XmlConvert.ToString(p_Wert)
    End Function

    <Extension()>
    Public Function ToLocaleUniversalString(ByVal p_Wert As Decimal) As String
        Return XmlConvert.ToString(p_Wert)
    End Function

    <Extension()>
    Public Function ToLocaleUniversalString(ByVal p_Wert As Integer) As String
        Return XmlConvert.ToString(p_Wert)
    End Function

    <Extension()>
    Public Function ToLocaleUniversalString(ByVal p_Wert As Boolean) As String
        Return XmlConvert.ToString(p_Wert)
    End Function

    ''' <summary>
    ''' Der Text als Double; ist er keine Zahl, der Vorgabewert.
    ''' </summary>
    Public Function CDblOrDefault(ByVal p_Text As String, ByVal p_Vorgabe As Double) As Double
        Dim l_Wert As Double
        If Double.TryParse(p_Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, l_Wert) Then Return l_Wert
        Return p_Vorgabe
    End Function

    ''' <summary>
    ''' Der Text als Decimal; ist er keine Zahl, der Vorgabewert.
    ''' </summary>
    Public Function CDecOrDefault(ByVal p_Text As String, ByVal p_Vorgabe As Decimal) As Decimal
        Dim l_Wert As Decimal
        If Decimal.TryParse(p_Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, l_Wert) Then Return l_Wert
        Return p_Vorgabe
    End Function

    ''' <summary>
    ''' Der Text als Integer; ist er keine ganze Zahl, der Vorgabewert.
    ''' </summary>
    Public Function CIntOrDefault(ByVal p_Text As String, ByVal p_Vorgabe As Integer) As Integer
        Dim l_Wert As Integer
        If Integer.TryParse(p_Text, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, l_Wert) Then Return l_Wert
        Return p_Vorgabe
    End Function

    ''' <summary>
    ''' Der Text als Wahrheitswert (true/false oder 1/0 wie in XML); sonst der Vorgabewert.
    ''' </summary>
    Public Function CBoolOrDefault(ByVal p_Text As String, ByVal p_Vorgabe As Boolean) As Boolean
        Try
            Return XmlConvert.ToBoolean(p_Text)
        Catch ex As Exception
            Return p_Vorgabe
        End Try
    End Function

End Module
