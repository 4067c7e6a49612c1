' Checks that the consumption page of a new 3000 kWh project draws its load curve across the year
' rather than at one spot. The test points XDG_CONFIG_HOME at a new temporary folder, copies the
' shipped load-profile database into the database path, clears the cached field, and opens the
' main window on the "Verbrauch" page. It then counts the image columns that hold curve-coloured
' pixels. The Finally block restores the variable and clears the field again.
Imports System.Drawing
Imports System.Reflection
Imports Xunit

Public Class VerbrauchDiagrammTest

    ''' <summary>
    ''' Die Verbrauchsseite eines neuen Projekts (3000 kWh, das mitgelieferte Haushaltsprofil, wie
    ''' VerbrauchLastprofilTest): das Diagramm zeichnet die Lastkurve über die Breite des Jahres, nicht
    ''' alle Punkte an einer Stelle.
    ''' </summary>
    <Fact>
    Public Sub Lastkurve_verteilt_sich_ueber_das_Jahr()
        ' The field is cleared before and after the test, so no value from another test, or from
        ' this one, carries over.
        Dim l_Feld As FieldInfo = GetType(ModPVscout).GetField("Database_Lastgaenge", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim l_AltAnwenderdaten As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Using l_Start As New Programmstart()
            Try
                ' A GUID keeps each run's folder separate. It is set before the database path is
                ' read.
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "verbrauchdiagramm_" & Guid.NewGuid().ToString("N")))
                Dim l_Db As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
                IO.Directory.CreateDirectory(l_Db)
                Dim l_Ordner As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
                ' Walks up from the output folder until it finds one that contains "008_Galnelio",
                ' so the test must run inside that tree.
                While Not IO.Directory.Exists(IO.Path.Combine(l_Ordner.FullName, "008_Galnelio"))
                    l_Ordner = l_Ordner.Parent
                End While
                IO.File.Copy(IO.Path.Combine(l_Ordner.FullName, "008_Galnelio", "data", "Datenbank", "Datenbank_Lastprofil_Datasets.dat"), IO.Path.Combine(l_Db, "Datenbank_Lastprofil_Datasets.dat"))
                l_Feld.SetValue(Nothing, Nothing)
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh = 3000D

                Using l_Hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = l_Hauptfenster
                    l_Hauptfenster.initialisieren()
                    l_Hauptfenster.ShowUserCtrl("Verbrauch", False)
                    Dim l_Diagramm = DirectCast(l_Hauptfenster.m_userFrame.SelectedElement, UserVerbrauch).chartLastgang
                    l_Diagramm.Size = New Size(600, 300)
                    ' Spalten des Bilds, in denen die rötliche Kurve liegt (Achsen und Gitter grau, die Fläche hell).
                    Dim l_Bild As Bitmap = CType(l_Diagramm.Image, Bitmap)
                    ' A column counts if any pixel has R minus B above 30 and G below 235. For
                    ' example, (220, 80, 60) counts (140 > 30, 80 < 235), but grey (128, 128, 128)
                    ' does not (0).
                    Dim l_Spalten As Integer = Enumerable.Range(0, l_Bild.Width).Count(Function(x) Enumerable.Range(0, l_Bild.Height).Any(Function(y)
                                                                                                                                          Dim c As Color = l_Bild.GetPixel(x, y)
                                                                                                                                          Return c.R - c.B > 30 AndAlso c.G < 235
                                                                                                                                      End Function))
                    ' Out of 600 columns, a curve drawn at a single spot would fill only a few,
                    ' far fewer than 100.
                    Assert.True(l_Spalten > 100, "Kurve in " & l_Spalten & " Bildspalten")
                End Using
            Finally
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltAnwenderdaten)
                l_Feld.SetValue(Nothing, Nothing)
            End Try
        End Using
    End Sub

End Class
