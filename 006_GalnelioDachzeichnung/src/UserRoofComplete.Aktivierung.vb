Partial Public Class UserRoofComplete

    ''' <summary>
    ''' Geschrieben nach den Aufrufern (008 GUI/Auslegung/UserStrangverschaltung.vb): die Wetterdaten
    ''' (das synthetische Testreferenzjahr des Standorts), mit denen die Seite die Zeichnung aktiviert.
    ''' </summary>
    Public Property Wetterdaten As Object

    ''' <summary>Aktiviert die Zeichnung mit den Wetterdaten des Standorts und zeichnet sie neu.</summary>
    Public Sub setAktiv(ByVal p_Wetterdaten As Object)
        Me.Wetterdaten = p_Wetterdaten
        Me.Enabled = True
        Me.Visible = True
        Me.Refresh()
    End Sub

End Class
