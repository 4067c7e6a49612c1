Namespace Galnelio.Typ

    ''' <summary>
    ''' Der Eintrag "keine Auswahl" einer Auswahlliste (die Monitoring-Auswahl des Warenkorbs führt ihn
    ''' an Index 0 vor den Artikeln). Zwei Werte sind gleich, wenn ihr Textschlüssel gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")> _
    Public Class Auswahl
        Inherits Base

        Public Shared KEINE As New Auswahl("AUSWAHL_KEINE")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

    End Class

End Namespace
