' Extension methods turn a Decimal module value into display text with a unit. Each public method
' only fixes its unit string and hands everything to formatiere, which applies the prefix and the
' number mask.
Imports System.Runtime.CompilerServices
Imports Galnelio.Globals

''' <summary>
''' Die Kennwerte des gewählten Moduls als Text mit Einheit, wie die Moduldetails der Modulauswahl sie zeigen
''' (aus den Aufrufern in FrmAuswahlModul geschrieben): der Präfix k teilt durch 1000 und setzt k vor die Einheit,
''' die Maske ZahlNachStellen2MitTausendertrennzeichen gibt zwei Nachkommastellen mit Tausendertrennzeichen.
''' </summary>
Friend Module FrmAuswahlModulEinheiten

    ''' <summary>
    ''' Example: 250000D with Praefix.k and the N2 mask becomes 250 and then "250.00 kWp", with
    ''' separators from the current culture. With any other prefix nothing is divided and the unit
    ''' follows the space directly.
    ''' </summary>
    Private Function formatiere(ByVal p_Wert As Decimal, ByVal p_Praefix As Enums.Praefix, ByVal p_Maske As Enums.Maske, ByVal p_Einheit As String) As String
        Dim wert As Decimal = p_Wert
        Dim praefix As String = String.Empty
        If p_Praefix = Enums.Praefix.k Then
            wert = p_Wert / 1000D
            praefix = "k"
        End If
        ' Any mask other than ZahlNachStellen2MitTausendertrennzeichen falls back to "G", the
        ' general form without thousands separators, e.g. 1.5D gives "1.5" with the culture's
        ' decimal sign.
        Dim format As String = If(p_Maske = Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen, "N2", "G")
        Return wert.ToString(format) & " " & praefix & p_Einheit
    End Function

    ''' <summary>
    ''' The Extension attribute from System.Runtime.CompilerServices lets callers write
    ''' wert.ToWpString(praefix, maske).
    ''' </summary>
    <Extension()>
    Public Function ToWpString(ByVal p_Wert As Decimal, ByVal p_Praefix As Enums.Praefix, ByVal p_Maske As Enums.Maske) As String
        Return formatiere(p_Wert, p_Praefix, p_Maske, "Wp")
    End Function

    <Extension()>
    Public Function ToWpM_Quadrat_String(ByVal p_Wert As Decimal, ByVal p_Praefix As Enums.Praefix, ByVal p_Maske As Enums.Maske) As String
        Return formatiere(p_Wert, p_Praefix, p_Maske, "Wp/m²")
    End Function

    <Extension()>
    Public Function ToM2String(ByVal p_Wert As Decimal, ByVal p_Praefix As Enums.Praefix, ByVal p_Maske As Enums.Maske) As String
        Return formatiere(p_Wert, p_Praefix, p_Maske, "m²")
    End Function

    <Extension()>
    Public Function ToMString(ByVal p_Wert As Decimal, ByVal p_Praefix As Enums.Praefix, ByVal p_Maske As Enums.Maske) As String
        Return formatiere(p_Wert, p_Praefix, p_Maske, "m")
    End Function

    <Extension()>
    Public Function ToKgString(ByVal p_Wert As Decimal, ByVal p_Praefix As Enums.Praefix, ByVal p_Maske As Enums.Maske) As String
        Return formatiere(p_Wert, p_Praefix, p_Maske, "kg")
    End Function

    <Extension()>
    Public Function ToEuroString(ByVal p_Wert As Decimal, ByVal p_Praefix As Enums.Praefix, ByVal p_Maske As Enums.Maske) As String
        Return formatiere(p_Wert, p_Praefix, p_Maske, "€")
    End Function

End Module
