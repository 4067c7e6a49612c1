Namespace Galnelio.Sprache.UIEditor

    ''' <summary>
    ''' Editor des Windows-Forms-Designers für Textschlüssel; zur Laufzeit ohne Wirkung.
    ''' </summary>
    Public Class UIEditorAddTextKey
        Inherits System.Drawing.Design.UITypeEditor
    End Class

End Namespace
