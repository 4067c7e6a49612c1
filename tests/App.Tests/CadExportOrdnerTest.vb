' Checks that the CAD export of a saved project writes its DXF into the folder set as the
' parts-list export folder, not beside the project file. The test builds a project and roof, lets
' a timer answer each modal dialog with OK, and calls the private export routine through
' reflection.
Imports System.Drawing
Imports System.IO
Imports System.Linq
Imports Xunit

Public Class CadExportOrdnerTest

    ''' <summary>
    ''' Export > CAD-Datei für ein gespeichertes Projekt (Haus.pvs) mit dem Dach "Sued": im gewählten
    ''' Ordner (der Ordner des Stücklistenexports, im Ordnerdialog bestätigt) steht Haus_Sued.dxf, nicht
    ''' neben der Projektdatei.
    ''' </summary>
    <Fact>
    Public Sub Dxf_landet_im_gewaehlten_Ordner()
        Dim l_Ordner As String = Path.Combine(Path.GetTempPath(), "CadOrdner_" & Guid.NewGuid().ToString("N"))
        Dim l_Projektordner As String = Path.Combine(Path.GetTempPath(), "CadProjekt_" & Guid.NewGuid().ToString("N"))
        Using l_Start As New Programmstart()
            Try
                Directory.CreateDirectory(l_Projektordner)
                ModPVscout.g_SettingsApplication.PfadStuecklistenexport = l_Ordner
                ModPVscout.g_projekt = New Projekt()
                ' Project file name Haus.pvs plus roof name Sued gives the expected file name
                ' Haus_Sued.dxf.
                ModPVscout.g_projekt.ProjektdateiNameMitPfad = Path.Combine(l_Projektordner, "Haus.pvs")
                Dim l_Dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
                l_Dach.Name = "Sued"
                l_Dach.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(12000, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(12000, 4000))}
                ModPVscout.g_projekt.Daecherliste = New DaecherListe From {l_Dach}
                Using l_Antwort As New System.Windows.Forms.Timer With {.Interval = 300}
                    AddHandler l_Antwort.Tick, Sub()
                                                   ' ToList copies OpenForms first, because forms
                                                   ' closing on OK would change the collection during
                                                   ' the loop.
                                                   For Each l_Form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                                       ' Setting DialogResult on a modal form closes it
                                                       ' with OK, which confirms the folder dialog without
                                                       ' user input.
                                                       If l_Form.Modal Then l_Form.DialogResult = System.Windows.Forms.DialogResult.OK
                                                   Next
                                               End Sub
                    l_Antwort.Start()
                    ' starteCADExport is Shared and non-public, so it is found with NonPublic Or
                    ' Static and invoked with no instance and no arguments.
                    GetType(ModPVscout).GetMethod("starteCADExport", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
                End Using
                Assert.True(File.Exists(Path.Combine(l_Ordner, "Haus_Sued.dxf")))
            Finally
                If Directory.Exists(l_Ordner) Then Directory.Delete(l_Ordner, True)
                ' No existence check is needed because the project folder was created at the start
                ' of the Try block.
                Directory.Delete(l_Projektordner, True)
            End Try
        End Using
    End Sub

End Class
