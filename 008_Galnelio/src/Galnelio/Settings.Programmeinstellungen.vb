Namespace Galnelio
    ''' <summary>
    ''' Die Materialangaben der Stückliste, die der Dialog Programmeinstellungen vorauswählt
    ''' (FrmProgrammSetting.writeValuesStueklisteSettings). Jede hält den Textschlüssel der Auswahl;
    ''' leer wählt der Dialog den ersten Eintrag.
    ''' </summary>
    Partial Public Class Settings

        Public Property MaterialMaterialverbund As String
        Public Property MaterialFlashing As String
        Public Property MaterialPVM_ARTIKEL_OR_BESCRIPTION As String
        Public Property MaterialMittenclips As String
        Public Property MaterialEndclips As String
        Public Property Rohr As String
        Public Property MaterialKappen As String

        ' Die Setzer, mit denen FrmProgrammSetting.readApplicationSettings die Werte übernimmt.
        Public Sub setPreferredCultureInfo(ByVal p_CultureInfo As System.Globalization.CultureInfo)
            Me.CultureInfo = p_CultureInfo
        End Sub

        Public Sub SetzeEinheitensystem(ByVal p_Einheitensystem As Typ.Einheitensystem)
            Me.Einheitensystem = p_Einheitensystem
        End Sub

        Public Sub setWartungsGang(ByVal p_Wartungsgang As Galnelio.Dachzeichnung.Data.Wartungsgang)
            Me.Wartungsgang = p_Wartungsgang
        End Sub

        Public Sub setKunde(ByVal p_Kunde As Welvotia.Typ.FremdKunde)
            Me.KundenArtikelnummern = p_Kunde
        End Sub

        Public Sub setDBModulePath(ByVal p_Pfad As String)
            Me.PathToCentralDB = p_Pfad
        End Sub

    End Class
End Namespace
