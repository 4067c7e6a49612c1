' Declares the control's captions and labels plus a background worker that paces a progress
' sequence of about 1.25 seconds (250 steps of 5 ms each) and then calls m_reset.now() once it
' finishes.
Imports System.ComponentModel
Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem
    Inherits System.Windows.Forms.UserControl

    Protected WithEvents labKombination As Galnelio.Controls.LabelLanguage
    Protected WithEvents labKombinationNummer As Galnelio.Controls.Label
    Protected WithEvents labPVModuleInfo As Galnelio.Controls.LabelLanguage
    Protected WithEvents labWRInfo As Galnelio.Controls.LabelLanguage
    Protected WithEvents labDCFInfo As Galnelio.Controls.LabelLanguage
    Protected WithEvents labMV1Info As Galnelio.Controls.LabelLanguage
    Protected WithEvents labMV2Info As Galnelio.Controls.LabelLanguage
    Protected WithEvents labYSteckerInfo As Galnelio.Controls.LabelLanguage
    Protected WithEvents labWR As Galnelio.Controls.Label

    ''' <summary>
    ''' DoWork reports progress through this worker, so WorkerReportsProgress must be enabled on it
    ''' or ReportProgress throws.
    ''' </summary>
    Protected WithEvents m_backgroundWorker As BackgroundWorker


    ''' <summary>
    ''' Runs only after the loop in backgroundWorker1_doWork has returned.
    ''' </summary>
    Private Sub backgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles m_backgroundWorker.RunWorkerCompleted
        m_reset.now()
    End Sub

    Private Sub backgroundWorker1_doWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles m_backgroundWorker.DoWork
        m_backgroundWorker.ReportProgress(0)
        Dim max As Integer = 250
        For i As Integer = 0 To max - 1
            Threading.Thread.Sleep(5)
            ' CInt rounds 100*i/250, so the last step, i=249, gives 99.6 and reports 100, while
            ' i=1 gives 0.4 and reports 0.
            m_backgroundWorker.ReportProgress(CInt(100 * i / max))
        Next
    End Sub

End Class
End Namespace
