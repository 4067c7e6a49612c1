Imports Galnelio.Controls
Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitAusgabeErlaeuterungen
    Inherits Galnelio.UserControl

#Region "Properties"

#End Region

#Region "Konstruktoren"

#End Region

#Region "Methoden"
    ''' <summary>
    ''' Setzt die Sprache.
    ''' </summary>
    Public Overrides Sub setLanguage()
        Galnelio.Sprache.Sprache.setLanguage(Me.Controls)
    End Sub
#End Region

    ''' <summary>
    ''' Wird im Modul und auf der Zusammenfassung aufgerufen
    ''' </summary>
    ''' <param name="p_Investitionssumme_Euro"></param>
    ''' <remarks>Die ganzen Werte müssen außerhalb der GUI-Klasse erstellt(definiert) und berechnet werden, sonst kann sie nicht auf der Zusammenfassung wieder verwendet werden.</remarks>
    Public Sub schreibeWerte(ByVal p_Investitionssumme_Euro As Decimal)
        Dim lStringFormatDecimal As String
        Dim lStringNameKey As String

        ' Zero decimal places, so the investment sum appears as a whole number.
        Const lAnzahlNachkommastellen As Integer = 0
        lStringFormatDecimal = Galnelio.Sprache.Sprache.NumInStringF(lAnzahlNachkommastellen)
        lStringNameKey = Galnelio.Sprache.Sprache.getText(1308)

        ' The translated text 1308 is the format string, so each language needs the {0}
        ' placeholder. Without it the sum is not shown, and stray braces throw a FormatException.
        labInvestitionssumme_Euro.TextValue = String.Format(lStringNameKey, p_Investitionssumme_Euro.ToString(lStringFormatDecimal))
    End Sub

End Class
End Namespace
