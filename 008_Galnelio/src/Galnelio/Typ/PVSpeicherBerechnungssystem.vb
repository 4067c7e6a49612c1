Namespace Galnelio.Typ

    ''' <summary>
    ''' Anschlussart eines PV-Speichers: am Wechselstrom des Hauses (AC) oder am Gleichstrom des
    ''' Generators (DC). Zwei Werte sind gleich, wenn ihr Textschlüssel gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")> _
    Public Class PVSpeicherBerechnungssystem
        Inherits Base

        Public Shared UNBEKANNT As New PVSpeicherBerechnungssystem("PVSPEICHERBERECHNUNGSSYSTEM_UNBEKANNT")
        Public Shared AC_SYSTEM As New PVSpeicherBerechnungssystem("PVSPEICHERBERECHNUNGSSYSTEM_AC_SYSTEM")
        Public Shared DC_SYSTEM As New PVSpeicherBerechnungssystem("PVSPEICHERBERECHNUNGSSYSTEM_DC_SYSTEM")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        Public Function Copy() As PVSpeicherBerechnungssystem
            Return New PVSpeicherBerechnungssystem(Me.TextKey)
        End Function

    End Class

End Namespace
