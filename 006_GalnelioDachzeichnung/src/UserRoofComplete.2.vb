' Implements the multilanguage interface for the roof-drawing user control by translating the
' draw-area context menu through the shared menu-strip translation routine, while reporting no
' translation key for the control itself.
Imports System.Math
Imports System.Drawing.Drawing2D

Imports Galnelio
Imports Galnelio.Dachzeichnung.RoofGeneral

Partial Public Class UserRoofComplete
    Inherits System.Windows.Forms.UserControl
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Ereignisse"

#End Region

#Region "Eigenschaften und MultiLanguage"

    ''' <summary>
    ''' The null check lets this run before the context menu is created.
    ''' </summary>
    Public Sub setLanguage() Implements Galnelio.Sprache.IControlMultiLanguage.setLanguage
        'ContextMenuStrip und Kinder durchgehen
        If Me.ContextMenuStrip_ModuleDrawArea IsNot Nothing Then Sprache.setLanguageMenuStrip(Me.ContextMenuStrip_ModuleDrawArea)

    End Sub

    ''' <summary>
    ''' Übersetzungsschlüssel; =String.Empty: Steuerelement ist nicht zu übersetzen.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TextKey() As String Implements Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            ' The setter discards values, so the key always stays empty.
            Return String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

#End Region

End Class
