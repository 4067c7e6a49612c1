''' <summary>
''' Füllt die Auswahllisten der Modulauswahl (FrmAuswahlModul, UserAuswahlModul): die Hersteller
''' der PV-Module und die Module eines Herstellers.
''' </summary>
Public Module ModModulauswahl

    ''' <summary>
    ''' Jeder Hersteller der Module einmal, in der Reihenfolge der Liste; der erste ist gewählt.
    ''' </summary>
    Public Sub fuelleComboHersteller(ByVal p_Combo As System.Windows.Forms.ComboBox, ByVal p_PVModule As Galnelio.Artikel.PVModul())
        For Each modul As Galnelio.Artikel.PVModul In p_PVModule
            If modul IsNot Nothing AndAlso Not p_Combo.Items.Contains(modul.Hersteller) Then
                p_Combo.Items.Add(modul.Hersteller)
            End If
        Next
        If p_Combo.Items.Count > 0 Then p_Combo.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Die Module, deren Hersteller genau p_Hersteller ist (wie UserAuswahlModul beim Wechsel des
    ''' Herstellers); das erste ist gewählt.
    ''' </summary>
    Public Sub fuelleComboModultyp(ByVal p_Combo As System.Windows.Forms.ComboBox, ByVal p_Hersteller As String, ByVal p_PVModule As Galnelio.Artikel.PVModul())
        For Each modul As Galnelio.Artikel.PVModul In p_PVModule
            If modul IsNot Nothing AndAlso String.Equals(modul.Hersteller, p_Hersteller) Then
                p_Combo.Items.Add(modul)
            End If
        Next
        If p_Combo.Items.Count > 0 Then p_Combo.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' fuelleComboHersteller unter dem Namen, den UserAuswahlModul nutzt.
    ''' </summary>
    Public Sub FuelleHerstellerListe(ByVal p_Combo As System.Windows.Forms.ComboBox, ByVal p_PVModule As Galnelio.Artikel.PVModul())
        fuelleComboHersteller(p_Combo, p_PVModule)
    End Sub

    ''' <summary>
    ''' fuelleComboModultyp unter dem Namen, den UserAuswahlModul nutzt.
    ''' </summary>
    Public Sub FuelleModultypListe(ByVal p_Combo As System.Windows.Forms.ComboBox, ByVal p_Hersteller As String, ByVal p_PVModule As Galnelio.Artikel.PVModul())
        fuelleComboModultyp(p_Combo, p_Hersteller, p_PVModule)
    End Sub

End Module
