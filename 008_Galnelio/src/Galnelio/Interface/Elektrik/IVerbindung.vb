Namespace Galnelio.Interface.Elektrik

    ''' <summary>
    ''' Ein Steckverbinder, wie die Auslegung ihn in der Liste der Verbinder erhält (ModPVscout.getElektrikIVerbindung).
    ''' Geschrieben aus den Aufrufern: sie lesen kein Mitglied.
    ''' </summary>
    Public Interface IVerbindung
    End Interface

End Namespace
