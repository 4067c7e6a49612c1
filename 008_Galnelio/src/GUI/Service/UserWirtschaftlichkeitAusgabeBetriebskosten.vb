' Shows three operating-cost figures as plain text in this user control's labels, and hands its
' child controls to the Sprache language routine when setLanguage is called.
Imports Galnelio.Sprache

Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitAusgabeBetriebskosten
    Inherits Galnelio.UserControl

    '#######################################################################################################################################################
    '## SPRACHE
    '#######################################################################################################################################################
    Overrides Sub setLanguage()
        ' Passing the whole Controls collection lets the language routine reach every child
        ' control here instead of naming each label.
        Sprache.setLanguage(Me.Controls)
    End Sub
    '#######################################################################################################################################################'

    '#######################################################################################################################################################
    '## SCHREIBEN WERTE
    '#######################################################################################################################################################
    Public Sub schreibeWerte(ByVal p_BetriebskostenBezogenAufDieInvestitionssumme_prozent As Decimal, ByVal p_Betriebskostensteigerung_prozentProJahr As Decimal, ByVal p_Reparaturrückstellung_EuroProJahr As Decimal)

        ' Decimal.ToString follows the current culture and keeps the value's scale, so 12.50D
        ' shows as "12,50" under a German culture and "12.50" under an English one.
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.TextValue = p_BetriebskostenBezogenAufDieInvestitionssumme_prozent.ToString
        ' None of the three values is checked, so a zero or negative rate is shown exactly as
        ' passed.
        Me.labBetriebskostensteigerung_prozentProJahr.TextValue = p_Betriebskostensteigerung_prozentProJahr.ToString
        ' Plain ToString adds no currency sign or thousands separator, so 1500D shows as "1500".
        Me.labReparaturrückstellung_EuroProJahr.TextValue = p_Reparaturrückstellung_EuroProJahr.ToString
    End Sub
    '#######################################################################################################################################################

End Class
End Namespace
