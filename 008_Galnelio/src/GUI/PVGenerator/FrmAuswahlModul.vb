' Designer part of a form that holds a PVModul list and a count; Dispose frees the designer
' components, then hands off to FrmBase.
Imports Galnelio.Artikel

Namespace GUI.PVGenerator
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmAuswahlModul
    Inherits FrmBase

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Private PVModulList As List(Of PVModul)
    Private p_count As Integer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Only on explicit disposal, and only if components was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so base disposal runs even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
