' Opens the Swiss-norm location dialog when a map image is clicked, passing the clicked control's
' Tag and the enclosing form as owner. The dialog's snow-load and wind-load zone change events are
' handled here only while it is open; afterwards both handlers are removed and the dialog is
' disposed.
Imports Galnelio
Imports Galnelio.Algorithmen
Imports Galnelio.Controls
Imports Galnelio.Drawing
Imports Galnelio.Forms
Imports Galnelio.Komponenten
Imports Galnelio.Controls.Dialog
Imports Galnelio.Navigation
Imports Galnelio.Serialisation
Imports Galnelio.Typ
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Verschattung
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Windows
Imports System.Drawing
Imports Galnelio.Lizenz
Imports Galnelio.Web
Imports Galnelio.Übersetzung

Partial Public Class UserStandort
    Inherits Galnelio.UserControl

#Region "Deklarationen"



#End Region

#Region "EventHandler"

    ''' <summary>
    ''' Ändern der Schneelastzone über diese bild
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>CH-Norm</remarks>
    Private Sub pWindlastzonenkarteCH_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tFrmSchneelastzone As FrmStandortCH
        ' TryCast returns Nothing if the parent found is not a Form, or if the sender is not a
        ' Control.
        tFrmSchneelastzone = New FrmStandortCH(TryCast(Me.GetParent(GetType(Form)), Form), ID.W6242, TryCast(sender, Control).Tag)
        ' Eventhandler zuordnen
        AddHandler tFrmSchneelastzone.SchneelastzoneChanged, AddressOf Me.FrmSchneelastzone_SchneelastzoneChanged
        ' Eventhandler zuordnen
        AddHandler tFrmSchneelastzone.WindlastzoneChanged, AddressOf Me.FrmWindlastzone_WindlastzoneChanged
        ' ShowDialog blocks until the dialog closes, so any zone change events fire during this
        ' call.
        tFrmSchneelastzone.ShowDialog()
        ' Eventhandler entfernen
        RemoveHandler tFrmSchneelastzone.WindlastzoneChanged, AddressOf Me.FrmWindlastzone_WindlastzoneChanged
        RemoveHandler tFrmSchneelastzone.SchneelastzoneChanged, AddressOf Me.FrmSchneelastzone_SchneelastzoneChanged
        ' A form shown with ShowDialog is not disposed on close, so it is disposed here after
        ' detaching the handlers.
        tFrmSchneelastzone.Dispose()
    End Sub

#End Region

End Class
