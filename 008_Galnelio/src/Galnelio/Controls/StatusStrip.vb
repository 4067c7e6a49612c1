' Status strip that adds itself to the PVscout language list on construction and removes itself
' when disposed. Setting TextKey stores the key and sets the strip's own text from the language
' lookup, while setLanguage passes the refresh down to each item that implements the language
' interface.
Imports Galnelio.Language

Namespace Galnelio.Controls
Friend Class StatusStrip
    Inherits System.Windows.Forms.StatusStrip
    Implements IControlMultiLanguage, Global.Galnelio.Sprache.IControlMultiLanguage

    Public Sub setLanguage() Implements IControlMultiLanguage.setLanguage, Global.Galnelio.Sprache.IControlMultiLanguage.setLanguage
        If Items IsNot Nothing Then
            For Each item As ToolStripItem In Me.Items
                ' Items that don't implement the interface, such as plain labels, keep their text
                ' unchanged.
                If TypeOf item Is IControlMultiLanguage Then
                    CType(item, IControlMultiLanguage).setLanguage()
                End If
            Next
        End If
    End Sub

    Dim m_textKey As String
    Public Property TextKey As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            Return m_textKey
        End Get
        Set(value As String)
            m_textKey = value
            Me.Text = Global.PVscout.Sprache.Sprache.getText(value)
        End Set
    End Property

    ''' <summary>
    ''' Undoes the Add made in the constructor.
    ''' </summary>
    Private Sub UserControlDisposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        If TypeOf Me Is IControlMultiLanguage Then
            Global.PVscout.Sprache.UiCtrlSprache.Remove(Me)
        End If
    End Sub

    Public Sub New()
        If TypeOf Me Is IControlMultiLanguage Then
            Global.PVscout.Sprache.UiCtrlSprache.Add(Me)
        End If
    End Sub

End Class
End Namespace
