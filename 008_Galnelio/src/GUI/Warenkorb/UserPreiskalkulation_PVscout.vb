Imports Galnelio
Imports Galnelio.Stueckliste

Namespace GUI.Warenkorb
''' <summary>
''' Basisklasse für das UserControl für die Preiskalkulation. Darin wird die Anlagengröße in KWp oder die Preise je Position aktualisiert.
''' </summary>
<CompilerServices.DesignerGenerated()> _
Partial Public Class UserPreiskalkulation_PVscout
    Inherits Galnelio.UserControl
    Implements Navigation.IControlUserMainFrame, Controls.IReloadable

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True; on the finalizer path
        ' (disposing False) other managed objects may already be finalized and must not be
        ' touched.
        If disposing Then
            ' The component list stays Nothing when no designer component needs a container, so it
            ' is checked before use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base Dispose runs on both paths and after the component list, so the control's own
        ' cleanup always happens even when there is no component list.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblAnlagenpreisVerkauf_Wert_Euro As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents lblSpezifischerPreisWert_EUR As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents btnPreiseAktualisieren As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buArtikelDialogOeffnen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents txtRabatt As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents labRabattEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblEndpreisEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblEndpreisText As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblEndpreis As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents lblRabatt As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblAnlagenpreisEinkauf_Wert_Euro As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents lblAnlagenpreisEinkauf_Einheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblAnlagenpreisEinkauf As Galnelio.Controls.LabelLanguage

    Private m_stueckliste As Galnelio.Stueckliste.BillOfMaterials
    ''' <summary>
    ''' Until it is assigned, this holds the Date default of midnight, 1 January of year 1.
    ''' </summary>
    Private m_datum As Date
    ''' <summary>
    ''' Definition des Namen, der in der Datenbank für das Feld Name verwendet wird
    ''' </summary>
    Dim txtProduktName As String
    ''' <summary>
    ''' Definition des Namen, der in der Datenbank für das Feld Preis verwendet wird
    ''' </summary>
    Dim txtPreisName As String

End Class
End Namespace
