' Keeps three fixed XML element names as constants; the private constructor means the class is
' reached only through these shared constants.
Namespace Galnelio.Controls.StatusMonitor

    ''' <summary>Elementnamen eines Statusmonitor-Objekts in XML.</summary>
    Friend NotInheritable Class StatusMonitorXmlNames
        Public Const message As String = "Message"
        Public Const color As String = "Farbe"
        Public Const Show As String = "Show"

        Private Sub New()
        End Sub
    End Class

End Namespace
