' Designer partial of a user control that releases its component container on dispose and declares
' two panels plus private fields for a load profile, a time-step result and two calculation
' objects.
Imports Galnelio
Imports Galnelio.Berechnung.Elektrik.Lastprofil


Namespace GUI.PVSpeicher
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserPVSpeicherPraesentation
    Inherits Galnelio.UserControl
    Implements Navigation.IControlUserMainFrame, Controls.IReloadable

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose, not on the finalizer path.
        If disposing Then
            ' The container stays Nothing when the designer created no components.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the other partial part attach to these panels.
    ''' </summary>
    Friend WithEvents panDiagramm As Galnelio.Controls.Panel
    Friend WithEvents panZeitraum As Galnelio.Controls.Panel

    Private m_Lastgang As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data
    Private m_ergebnis As Ertragsberechnung.Zeitschritte.Rueckgabe
    Private m_spezErtragHaeufigkeiten As Decimal
    Private m_Akkuberechnung As Galnelio.Auslegung.Kombination.BerechneAkku
    Private m_Erzeugunglastgang As Galnelio.Berechnung.Elektrik.ErzeugungslasgangAbschaetzung

End Class
End Namespace
