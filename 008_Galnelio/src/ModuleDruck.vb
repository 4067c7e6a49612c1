''' <summary>
''' Startet die Ausdrucke des Projekts: den ganzen Projektausdruck mit den gewählten Teilen und das
''' Blatt der Schnellauslegung, als Vorschau, Druck oder PDF (ModDruck stellt die Druckbereiche
''' zusammen und druckt sie).
''' </summary>
Module ModuleDruck

    Public Sub starteProjektAusdruck(ByVal p_Project As Object, ByVal p_Preview As Boolean, ByVal p_PrintToImgeToPDF As Boolean, ByVal p_PrintToImgeToPDF_Manuell As Boolean, ByVal p_NurStuecklisteDrucken As Boolean)
        ModDruck.drucken(p_Project, p_Preview, p_PrintToImgeToPDF, p_PrintToImgeToPDF_Manuell, p_NurStuecklisteDrucken)
    End Sub

    Public Sub starteSchnellauslegungsAusdruck(ByVal p_Project As Object, ByVal p_Preview As Boolean, ByVal p_PrintToImgeToPDF As Boolean, ByVal p_PrintToImgeToPDF_Manuell As Boolean, ByVal p_NurStuecklisteDrucken As Boolean)
        ModDruck.drucken_Schnellauslegung(p_Project, p_Preview, p_PrintToImgeToPDF, p_PrintToImgeToPDF_Manuell, p_NurStuecklisteDrucken)
    End Sub

    ''' <summary>
    ''' Der Projektausdruck, wie ihn das Menü und StartDruck aufrufen.
    ''' </summary>
    Public Sub Ausdruck(ByVal p_Project As Object, ByVal p_Preview As Boolean, ByVal p_PrintToImgeToPDF As Boolean, ByVal p_PrintToImgeToPDF_Manuell As Boolean, ByVal p_NurStuecklisteDrucken As Boolean)
        starteProjektAusdruck(p_Project, p_Preview, p_PrintToImgeToPDF, p_PrintToImgeToPDF_Manuell, p_NurStuecklisteDrucken)
    End Sub

End Module
