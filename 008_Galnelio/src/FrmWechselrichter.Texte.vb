Partial Public Class FrmWechselrichter

    ''' <summary>
    ''' Die verborgenen Texte der Maske (Registerkarten, Zahlenformate) nach ihrer Nummer. Entschlüsselt
    ''' nichts: gibt die Nummer als Text zurück.
    ''' </summary>
    Private Function RS(ByVal p_Nummer As Integer) As String
        Return p_Nummer.ToString()
    End Function

    ' Die Anzeige der Ja/Nein-Werte (FrmWechselrichter.5): Schlüssel, jeder mit seinem eigenen Namen.
    Private Const JA As String = "JA"
    Private Const NEIN As String = "NEIN"

    ''' <summary>
    ''' Die Textschlüssel der Prüfmeldungen (FrmWechselrichter.8, .9), die m_toString übersetzt; jeder trägt
    ''' seinen eigenen Namen.
    ''' </summary>
    Private NotInheritable Class LanguageTokens
        Public Const Check_Eingangsspannung_Max As String = "Check_Eingangsspannung_Max"
        Public Const Check_EtaMax As String = "Check_EtaMax"
        Public Const Check_IPSchutzart As String = "Check_IPSchutzart"
        Public Const Check_MaxDCSpannung As String = "Check_MaxDCSpannung"
        Public Const Check_Max_MMP_Spannung As String = "Check_Max_MMP_Spannung"
        Public Const Check_PACLimit1 As String = "Check_PACLimit1"
        Public Const Check_Umppmin_Uac As String = "Check_Umppmin_Uac"
        Public Const Check_ptara As String = "Check_ptara"
    End Class

    ''' <summary>Textschlüssel der Rückfragen beim Übernehmen (FrmWechselrichter.6), jeder mit seinem eigenen Namen.</summary>
    Private NotInheritable Class sprache
        Public Const TXT_WECHSELRICHTER_bereitsVorhanden As String = "TXT_WECHSELRICHTER_bereitsVorhanden"
    End Class

End Class
