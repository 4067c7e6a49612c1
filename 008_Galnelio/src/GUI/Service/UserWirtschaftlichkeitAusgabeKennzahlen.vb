' Shows three decimal figures and a whole-year count as text in four label fields of a user
' control, leaving the year field blank when Integer.MaxValue is passed; setLanguage hands the
' control's child controls to the shared language routine.
Imports System.Windows.Forms

Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitAusgabeKennzahlen
    Inherits Galnelio.UserControl

    Public Overrides Sub setLanguage()
        Galnelio.Sprache.Sprache.setLanguage(Me.Controls)
    End Sub

    ''' <summary>
    ''' Schreibt die Werte in die Felder
    ''' </summary>
    ''' <param name="p_KapitalWert_EURO"></param>
    ''' <param name="p_EigenkapitalRendite_proozent"></param>
    ''' <param name="p_DynamischeAmortation_Jahre">falls Int.MaxValsue dann wird das Feld nicht gefüllt.</param>
    ''' <remarks></remarks>
    Public Sub schreibeWerte(ByVal p_KapitalWert_EURO As Decimal, ByVal p_EigenkapitalRendite_proozent As Decimal, ByVal p_Gesamtkapitalrendite_prozent As Decimal, ByVal p_DynamischeAmortation_Jahre As Integer)

        ' Decimal.ToString uses the current culture with no rounding, so 1234.50 shows as
        ' "1234,50" under German settings.
        Me.labKapitalwert.TextValue = p_KapitalWert_EURO.ToString

        Me.labEigenkapitalrendite.TextValue = p_EigenkapitalRendite_proozent.ToString

        Me.labGesamtkapitalrendite.TextValue = p_Gesamtkapitalrendite_prozent.ToString

        ' Integer.MaxValue is a sentinel: the field is cleared instead of showing 2147483647,
        ' while 7 shows "7".
        If p_DynamischeAmortation_Jahre <> Integer.MaxValue Then
            Me.labDynamischeAmortation.TextValue = p_DynamischeAmortation_Jahre.ToString
        Else
            ' Clearing also removes a value left from an earlier call.
            Me.labDynamischeAmortation.TextValue = ""
        End If
    End Sub

End Class
End Namespace
