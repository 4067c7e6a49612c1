Namespace Galnelio.Controls.Navigation

    ''' <summary>Wo der Verlauf (UserSubNavHistory) seine Liste aufklappt.</summary>
    Public Enum PopupModeType
        ContentPanel
    End Enum

End Namespace
