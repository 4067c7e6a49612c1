Namespace Galnelio.Controls

    ''' <summary>
    ''' Eine Ansicht, die ihre Werte aus dem Projekt neu lädt, zurücksetzt und ins Projekt speichert.
    ''' </summary>
    Public Interface IReloadable

        Sub ReloadMe()

        Sub ResetMe()

        Sub SaveMe()

    End Interface

End Namespace
