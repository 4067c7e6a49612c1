Namespace Galnelio.Language

    ''' <summary>
    ''' Ein Control des Hauptprogramms, dessen Texte über seinen Textschlüssel (IControl) in der
    ''' eingestellten Sprache gesetzt werden; es meldet sich bei PVscout.Sprache.UiCtrlSprache an.
    ''' </summary>
    Public Interface IControlMultiLanguage
        Inherits IControl
        ''' <summary>Setzt die Texte in der aktuellen Sprache.</summary>
        Sub setLanguage()
    End Interface

End Namespace
