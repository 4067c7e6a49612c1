' Was die Artikel-Importe des Moduls (PV-Module, Speicher, Wechselrichter, Wechselrichterpakete)
' zum Lesen der Spalten und zum Ablegen der Listen rufen: Trennzeichen und Kodierung der
' Importdateien, Zahlen mit Einheit (die Ordner der Datenbanken: ModPVscout.Datenbankpfade.vb).
Partial Public Module ModPVscout

    ''' <summary>
    ''' Das Trennzeichen der Spalten der Importdateien.
    ''' </summary>
    Public Const cct_Delimter_Semikolon As String = ";"

    ''' <summary>
    ''' Die Kodierung der Importdateien (Latin-1, wie die übrigen Textdateien des Programms).
    ''' </summary>
    Public ReadOnly Property XMLEncoding As System.Text.Encoding
        Get
            Return System.Text.Encoding.GetEncoding(28591)
        End Get
    End Property

    ''' <summary>
    ''' Die Spalte als Zahl, sonst p_Standard.
    ''' </summary>
    Public Function ParseDec(ByVal p_Text As String, ByVal p_Standard As Decimal) As Decimal
        Return ToDec(p_Text, p_Standard)
    End Function

    ''' <summary>
    ''' Die Spalte als Zahl, sonst 0.
    ''' </summary>
    Public Function calc_number(ByVal p_Text As String) As Decimal
        Return ToDec(p_Text, 0D)
    End Function

    ''' <summary>
    ''' Die Spalte als ganze Zahl, sonst p_Standard.
    ''' </summary>
    Public Function ToInteger(ByVal p_Text As String, ByVal p_Standard As Integer) As Integer
        Return ToInt(p_Text, p_Standard)
    End Function

    ''' <summary>
    ''' Der Hersteller eines Artikels aus der Spalte des Herstellernamens.
    ''' </summary>
    Public Function HerstellerErmitteln(ByVal p_Herstellername As String) As String
        If p_Herstellername Is Nothing Then Return String.Empty
        Return p_Herstellername.Trim()
    End Function

    ''' <summary>
    ''' Die Zahl am Anfang des Textes (Wert und Einheit stehen hintereinander), sonst 0.
    ''' </summary>
    Private Function ZahlAmAnfang(ByVal p_Text As String) As Decimal
        If p_Text Is Nothing Then Return 0D
        Dim treffer As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(p_Text, "^\s*[-+]?[0-9.,]+")
        If Not treffer.Success Then Return 0D
        Return ToDec(treffer.Value.Trim(), 0D)
    End Function

    Private Function EinheitIst(ByVal p_Text As String, ByVal p_Einheit As String) As Boolean
        Return p_Text IsNot Nothing AndAlso p_Text.Trim().EndsWith(p_Einheit, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Eine Länge aus Wert und Einheit ("mm", "cm", sonst Meter) in Meter.
    ''' </summary>
    Public Function TextZuMeter(ByVal p_Text As String, ByVal p_Bezugswert As Decimal) As Decimal
        Dim wert As Decimal = ZahlAmAnfang(p_Text)
        If EinheitIst(p_Text, "mm") Then Return wert / 1000D
        If EinheitIst(p_Text, "cm") Then Return wert / 100D
        Return wert
    End Function

    ''' <summary>
    ''' Ein Temperaturkoeffizient aus Wert und Einheit in %/K: in "%" steht er schon so, sonst
    ''' absolut (je K) und wird auf den Bezugswert (Leistung oder Leerlaufspannung) bezogen.
    ''' </summary>
    Public Function TemperaturkoeffizientInProzent(ByVal p_Text As String, ByVal p_Bezugswert As Decimal) As Decimal
        Dim wert As Decimal = ZahlAmAnfang(p_Text)
        If EinheitIst(p_Text, "%") OrElse p_Bezugswert = 0D Then Return wert
        Return wert / p_Bezugswert * 100D
    End Function

    ''' <summary>
    ''' Ein Temperaturkoeffizient aus Wert und Einheit absolut (je K): in "%" wird er mit dem
    ''' Bezugswert umgerechnet, sonst steht er schon so.
    ''' </summary>
    Public Function TemperaturkoeffizientAbsolut(ByVal p_Text As String, ByVal p_Bezugswert As Decimal) As Decimal
        Dim wert As Decimal = ZahlAmAnfang(p_Text)
        If EinheitIst(p_Text, "%") Then Return wert * p_Bezugswert / 100D
        Return wert
    End Function

    ''' <summary>
    ''' Der Text zum Textschlüssel in der eingestellten Sprache.
    ''' </summary>
    Public Function getText(ByVal p_TextKey As String) As String
        Return Galnelio.Sprache.Sprache.getText(p_TextKey)
    End Function

    ''' <summary>
    ''' Setzt die Werte in die Platzhalter ({0}, {1} ...) des Textes.
    ''' </summary>
    Public Function stringReplace(ByVal p_Text As String, ByVal ParamArray p_Werte() As Object) As String
        Return String.Format(p_Text, p_Werte)
    End Function

End Module
