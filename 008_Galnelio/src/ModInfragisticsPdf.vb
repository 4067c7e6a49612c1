Imports Infragistics.Documents.Report.Graphics
Imports Infragistics.Documents.Report
Imports Infragistics.Documents.Report.Report
Imports Infragistics.Documents.Report.Text
Imports Infragistics.Documents.Report.Document


Imports Galnelio.Sprache
Imports System.Windows.Forms

Module ModInfragisticsPdf
#Region "Berichtsdatei erstellen"

    ''' <summary>
    ''' Erzeugt ein Report Objekt mit einer Seite je Bild.
    ''' </summary>
    ''' <returns>Das Report Objekt, oder Nothing.</returns>
    Friend Function ErzeugeDokumentAnhandBilderListe(ByVal pListeBilder As List(Of System.Drawing.Image)) As Infragistics.Documents.Report.Report
        Dim report As New Infragistics.Documents.Report.Report()
        ' Nothing or an empty list gives no report; ErstelleBerichtsdatei then returns an empty
        ' string, so no file is written.
        If (pListeBilder Is Nothing OrElse pListeBilder.Count = 0) Then
            Return Nothing
        End If
        Dim ptmpSection As Section.ISection
        For Each icursor As System.Drawing.Image In pListeBilder
            ptmpSection = report.AddSection()
            ptmpSection.PageAlignment = ContentAlignment.Center
            ptmpSection.PageSize = PageSizes.A4
            ' Only strictly wider images get landscape; a square image, e.g. 800 x 800, stays
            ' portrait.
            If icursor.Width > icursor.Height Then
                ptmpSection.PageOrientation = PageOrientation.Landscape
                ptmpSection.AddImage(New Infragistics.Documents.Graphics.Image(icursor))
            Else
                ptmpSection.PageOrientation = PageOrientation.Portrait
                ptmpSection.AddImage(New Infragistics.Documents.Graphics.Image(icursor))
            End If
        Next
        Return report
    End Function

    ''' <summary>
    ''' Erzeugt das Dokument und gibt den Dateinamen zurück
    ''' </summary>
    ''' <param name="pReport">Das Report Objekt</param>
    ''' <param name="format">der Dateityp des Berichtes</param>
    ''' <param name="p_FileDlg">Speicherdialog anzeigen</param>
    ''' <returns>der Dateiname, oder Nichts</returns>
    Friend Function ErstelleBerichtsdatei(ByVal pReport As Object, ByVal format As FileFormat,
                                          ByVal p_FileDlg As Boolean) As String
        Dim filename As String = String.Empty
        If pReport IsNot Nothing Then
            Try
                If (p_FileDlg) Then
                    Dim sfDestination As New SaveFileDialog()
                    sfDestination.Filter = Sprache.getText("ANZEIGEN_DACH_DATEITYP")
                    sfDestination.FileName = getFileNameOhneExtension()

                    If sfDestination.ShowDialog = Windows.Forms.DialogResult.OK Then
                        filename = sfDestination.FileName
                        sfDestination.Dispose()
                    Else
                        sfDestination.Dispose()
                        Return Nothing
                    End If
                Else
                    ' Without a dialog the name is the project file name and a language text, with the
                    ' format's enum name as the extension.
                    filename = getProjektDateiName() & Sprache.getText("AUS_BERICHT") & "." & format.ToString
                End If


                CType(pReport, Infragistics.Documents.Report.Report).Publish(filename, format)
                Return filename
            Catch ex As Exception
                filename = String.Empty
                Dim g As Exception = ex
                MessageBox.Show(ex.Message)
            End Try
        End If
        Return filename
    End Function

    ''' <summary>
    ''' Öffnet die zu der angegebenen Datei zugehörige Applikation. 
    ''' </summary>
    ''' <param name="pFilename">der Dateiname</param>
    Friend Sub DokumentOeffnen(ByVal pFilename As Object)
        ' Starting a file name opens it in the application Windows associates with its extension.
        System.Diagnostics.Process.Start(pFilename)
    End Sub

    ''' <summary>
    ''' Berichtsdatei anhand der Bilderliste erstellen und öffnen.
    ''' </summary>
    Public Sub BerichtsdateiAnhandBilderListeErstellen(ByVal pListeBilder As List(Of System.Drawing.Image), ByVal pformat As FileFormat)
        Dim filename As String = ErstelleBerichtsdatei(ErzeugeDokumentAnhandBilderListe(pListeBilder), pformat, False)
        ' IsNullOrEmpty covers both the empty string from a failure and Nothing from a cancelled
        ' dialog.
        If Not String.IsNullOrEmpty(filename) Then
            DokumentOeffnen(filename)
        End If
    End Sub
    Public Sub BerichtsdateiAnhandBilderListeErstellen_Manuell(ByVal pListeBilder As List(Of System.Drawing.Image), ByVal pformat As FileFormat)
        ' Same as the automatic variant, but the user picks the target in a save dialog.
        Dim filename As String = ErstelleBerichtsdatei(ErzeugeDokumentAnhandBilderListe(pListeBilder), pformat, True)
        If Not String.IsNullOrEmpty(filename) Then
            DokumentOeffnen(filename)
        End If
    End Sub
#End Region
End Module
