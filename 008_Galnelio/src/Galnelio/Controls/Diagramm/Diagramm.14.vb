' Declares the handler signatures for the Diagramm control's events, one passing an Errors value
' and one passing a DataObject.
#Region " Imports "
Imports Galnelio.Language
#End Region

Namespace Galnelio.Controls.Diagramm
Partial Public Class Diagramm
    Inherits System.Windows.Forms.UserControl
    Implements IControlMultiLanguage

#Region " Delegates "
    ' Delegate zur Ereignisbearbeitung
    Public Delegate Sub ErrorOccurredEventHandler( _
        ByVal sender As Object, _
        ByVal errorID As Errors _
    )

    ''' <summary>
    ''' Handlers receive the sender and a DataObject holding the data.
    ''' </summary>
    Public Delegate Sub DataCopyedToClipboardEventHandler( _
        ByVal sender As Object, _
        ByVal data As DataObject _
    )
#End Region

End Class
End Namespace
