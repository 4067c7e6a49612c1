' Used by FrmFotoaufmassCheck.Designer: the two designer settings of the field.

Namespace Galnelio.Controls

Partial Public Class TextboxDescValueUnitConverterLanguage

    ''' <summary>Der Name des Hilfeeintrags des Felds in den Ressourcen ("" = keiner).</summary>
    <System.ComponentModel.DefaultValue("")>
    Public Property ResxHelpName As String = ""

    ''' <summary>Ob das Feld seinen Wert als Text zeigt (der Designer setzt es True).</summary>
    <System.ComponentModel.DefaultValue(True)>
    Public Property ShowString As Boolean = True

End Class

End Namespace
