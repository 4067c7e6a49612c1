' Gives the frame kind of a PV module as a text-key value, with UNBEKANNT for a kind that is not
' known and a list of the kinds that can be selected.
Namespace Galnelio.Typ

    ''' <summary>
    ''' Ja/Nein-PVModulrahmen mit Textschlüssel. Zwei Instanzen sind gleich, wenn ihr Textschlüssel
    ''' gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")>
    Public Class PVModulrahmen
        Inherits Base

        Public Shared UNBEKANNT As New PVModulrahmen("PVModulrahmen_Unbekannt")
        Public Shared RAHMEN As New PVModulrahmen("PVModulrahmen_Rahmen")
        Public Shared RAHMENLOS As New PVModulrahmen("PVModulrahmen_Rahmenlos")
        Public Shared RAHMEN_MIT_MULDE As New PVModulrahmen("PVModulrahmen_Rahmen_mit_Mulde")
        Public Shared GARLEREN As New PVModulrahmen("PVModulrahmen_Garleren")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        ''' <summary>
        ''' The list holds the four known kinds in this order and leaves out UNBEKANNT, so a
        ''' selection filled from it cannot show the unknown value. Each call builds a new array of
        ''' the shared instances.
        ''' </summary>
        Public Shared Function getPVModulrahmen() As PVModulrahmen()
            Return New PVModulrahmen() {RAHMEN, RAHMENLOS, RAHMEN_MIT_MULDE, GARLEREN}
        End Function

        Public Function Copy() As PVModulrahmen
            Return New PVModulrahmen(Me.TextKey)
        End Function

    End Class

End Namespace
