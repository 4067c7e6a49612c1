' Hosts a report designer for a custom offer printout. Init builds the form, gives the designer
' the table and variable lists from ModReportPrinting, then loads the stored template or asks for
' one with a file dialog. Saving prompts for a file name only when no template path is stored yet.
Imports Galnelio.Druck
Imports ReportPrintingFramework
Imports Galnelio
Imports System.IO

Public Class FrmEigenerAngebotsausdruck

#Region "text"
    Public Sub Init()
        InitializeComponent()
        ' rpfDesignerControl exists only after InitializeComponent, so this call must come after
        ' it.
        SetupDesigner()
        initVorlage()
    End Sub
#End Region

#Region "Kunde Belastung"

    Private Sub SetupDesigner()
        rpfDesignerControl.Tables = ModReportPrinting.getRPFTables()
        rpfDesignerControl.Variables = ModReportPrinting.getRPFVariables()
    End Sub

    ''' <summary>
    ''' Returns True only if the stored template exists and loads. A missing file opens the load
    ''' dialog, but this still returns False even if a template is picked there.
    ''' </summary>
    Private Function initVorlage() As Boolean
        Dim filename As String
        filename = ModReportPrinting.getVorlagenpath()
        If File.Exists(filename) Then
            If setAndLoadVorlage(filename) Then
            Else
                Return False
            End If
        Else
            FrmEigenerAngebotsausdruck_VorlageLaden(Me, Nothing)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The path is stored only after LoadDocument succeeds; any exception is shown to the user
    ''' and returns False.
    ''' </summary>
    Private Function setAndLoadVorlage(ByVal p_VorlageFileName As String) As Boolean
        Try
            rpfDesignerControl.LoadDocument(p_VorlageFileName)
            'pfad abspeichern
            ModReportPrinting.setVorlagenpath(p_VorlageFileName)
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try
    End Function

#Region "load save"

    Private Sub FrmEigenerAngebotsausdruck_VorlageLaden(ByVal sender As Object, ByVal e As System.EventArgs)
        Using dialog As New OpenFileDialog
        dialog.Filter = Sprache.Sprache.getText("FilterDruckVorlage")
        dialog.FileName = ModReportPrinting.getVorlagenpath()
        dialog.Multiselect = False
        If dialog.ShowDialog() = DialogResult.OK Then
            If System.IO.File.Exists(dialog.FileName) Then
                ' The result is ignored because setAndLoadVorlage already shows any load error.
                setAndLoadVorlage(dialog.FileName)
            Else
                Return
            End If
        Else
            Return
        End If
        End Using
    End Sub

    Private Sub FrmEigenerAngebotsausdruck_VorlageSpeichern(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dialog As SaveFileDialog

        ' The path is stored only after a successful load or Save As, so an empty path means the
        ' designer has no file to save to yet.
        If ModReportPrinting.getVorlagenpath() = String.Empty Then
            dialog = New SaveFileDialog
            dialog.Filter = Sprache.Sprache.getText("FilterDruckVorlage")
            dialog.FileName = ModReportPrinting.getVorlagenFilename()

            If dialog.ShowDialog = DialogResult.OK Then
                rpfDesignerControl.SaveAsDocument(dialog.FileName)
                ' Storing the path makes later saves skip the dialog.
                ModReportPrinting.setVorlagenpath(dialog.FileName)
            End If
            dialog.Dispose()
        Else
            rpfDesignerControl.SaveDocument()
        End If


    End Sub
#End Region

#End Region

End Class
