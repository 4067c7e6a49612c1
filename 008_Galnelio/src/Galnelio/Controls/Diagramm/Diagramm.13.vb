' Takes the diagram control out of the shared UiCtrlSprache collection in a handler with the
' signature of a disposal event handler.
#Region "Imports"

Option Strict On
Option Explicit On

Imports System
Imports System.Windows.Forms

Imports System.Drawing
Imports System.Drawing.Drawing2D

#End Region ' Imports

Namespace Galnelio.Controls.Diagramm

    Partial Public Class Diagramm
        Inherits System.Windows.Forms.UserControl
        Implements Galnelio.Language.IControlMultiLanguage

#Region "Functions"

#Region "Events"

        Private Sub UserControlDisposed(ByVal sender As Object, ByVal e As System.EventArgs)
            If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then
                ' The cast cannot fail because Diagramm implements IControlMultiLanguage, so the
                ' control itself is passed to Remove.
                Global.PVscout.Sprache.UiCtrlSprache.Remove(CType(Me, Galnelio.Language.IControlMultiLanguage))
            End If
        End Sub

#End Region ' Events

#End Region ' Functions

    End Class


End Namespace
