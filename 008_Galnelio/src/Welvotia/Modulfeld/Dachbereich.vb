Namespace Welvotia.Modulfeld

    ''' <summary>
    ''' Bereich des Daches, in dem ein Modul liegt.
    ''' </summary>
    Public Enum Dachbereich
        NORMAL_BEREICH
        RAND_BEREICH
        EINZUGS_BEREICH
        Hauptdachfläche
        Dachstein
        Überstandsfläche
    End Enum

End Namespace
