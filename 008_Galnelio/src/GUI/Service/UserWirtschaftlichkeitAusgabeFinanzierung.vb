' User control showing a financing result: schreibeWerte writes the required equity in euros to a
' label, and setLanguage hands its controls to the shared language routine.
Namespace GUI.Service
Public Class UserWirtschaftlichkeitAusgabeFinanzierung
    Inherits Galnelio.UserControl

    Public Overrides Sub setLanguage()

        Galnelio.Sprache.Sprache.setLanguage(Me.Controls)

    End Sub

    Public Sub schreibeWerte(ByVal p_NotwenidigesEigekapital_Euro As Decimal)

        ' Parameterless ToString formats with the current culture and adds no rounding or currency
        ' symbol.
        Me.labNotwenidigesEigekapital_Euro.TextValue = p_NotwenidigesEigekapital_Euro.ToString

    End Sub
End Class
End Namespace
