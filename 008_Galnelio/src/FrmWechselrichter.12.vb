' Makes a double-click on the overview list start the same edit path as the edit button.
Imports Galnelio
Imports Galnelio.Translation.Translator
Imports Galnelio.Interface
Imports System.ComponentModel.DataAnnotations
Imports System.Windows

Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

    ''' <summary>
    ''' Passes sender and e through unchanged, so buEdit_Click receives the list as its sender.
    ''' </summary>
    Private Sub lvListeOverview_DoubleClick(sender As System.Object, e As System.EventArgs)
        ' Bearbeiten aller Daten
        Me.buEdit_Click(sender, e)
    End Sub
End Class
