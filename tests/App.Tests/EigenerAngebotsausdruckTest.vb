Imports Xunit

''' <summary>
''' The own offer printout (FrmEigenerAngebotsausdruck), now in the build with the
''' report designer as a stand-in.
''' </summary>
Public Class EigenerAngebotsausdruckTest
    ''' <summary>
    ''' Init gives the template designer the project's four tables (roof, roof electrical, parts list, single
    ''' positions) and its variables, and loads the stored template from the path the program keeps for it
    ''' (getVorlagenpath); with a stored file no file dialog opens.
    ''' </summary>
    <Fact>
    Public Sub EigenerAngebotsausdruck_BekommtDieTabellenUndLaedtDieGespeicherteVorlage()
        Dim l_Kultur As System.Globalization.CultureInfo = System.Windows.Forms.Application.CurrentCulture
        Dim l_AltPfad As Object = Galnelio.Druck.ModReportPrinting.getVorlagenpath_de()
        Dim l_Datei As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "y18_vorlage_" & Guid.NewGuid().ToString("N") & ".rpf")
        Try
            Using l_Start As New Programmstart()
                ModPVscout.g_projekt = New Projekt()
                System.IO.File.WriteAllText(l_Datei, "Vorlage")
                ' getVorlagenpath reads the path setVorlagenpath stores when the culture is German
                System.Windows.Forms.Application.CurrentCulture = New System.Globalization.CultureInfo("de-DE")
                Galnelio.Druck.ModReportPrinting.setVorlagenpath(l_Datei)

                Using l_Frm As New FrmEigenerAngebotsausdruck()
                    l_Frm.Init()

                    Assert.Equal(4, l_Frm.rpfDesignerControl.Tables.Count)
                    Assert.True(l_Frm.rpfDesignerControl.Tables.ContainsKey("Druck.Tabelle.Stueckliste.Standard.Name"))
                    Assert.NotNull(l_Frm.rpfDesignerControl.Variables)
                    Assert.Equal(l_Datei, l_Frm.rpfDesignerControl.DocumentFileName)
                End Using
            End Using
        Finally
            System.Windows.Forms.Application.CurrentCulture = l_Kultur
            Galnelio.Druck.ModReportPrinting.setVorlagenpath(l_AltPfad)
            If System.IO.File.Exists(l_Datei) Then System.IO.File.Delete(l_Datei)
        End Try
    End Sub

End Class
