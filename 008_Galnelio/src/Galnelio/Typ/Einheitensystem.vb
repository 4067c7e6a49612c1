Namespace Galnelio.Typ

    ''' <summary>
    ''' Ja/Nein-Einheitensystem mit Textschlüssel. Zwei Instanzen sind gleich, wenn ihr Textschlüssel
    ''' gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")>
    Public Class Einheitensystem
        Inherits Base

        Public Shared METRISCH As New Einheitensystem("Einheitensystem_Metrisch")
        Public Shared IMPERIAL As New Einheitensystem("Einheitensystem_Imperial")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        Public Shared Function getEinheitensysteme() As Einheitensystem()
            Return New Einheitensystem() {METRISCH, IMPERIAL}
        End Function

        ''' <summary>
        ''' Die gleichwertige Einheit im Zielsystem, z. B. Zoll statt Millimeter
        ''' (SystemOfUnits.getEqualToUnit); ohne Gegenstück Nothing.
        ''' </summary>
        Public Shared Function getGleichwertigeEinheitImZielEinheitensystem(ByVal p_Unit As Unit, ByVal p_ZielEinheitensystem As Einheitensystem) As Unit
            If p_ZielEinheitensystem = IMPERIAL Then Return SystemOfUnits.getEqualToUnit(p_Unit, SystemOfUnits.enumSystemOfUnits.Imperial)
            If p_ZielEinheitensystem = METRISCH Then Return SystemOfUnits.getEqualToUnit(p_Unit, SystemOfUnits.enumSystemOfUnits.Metrisch)
            Return Nothing
        End Function

        Public Function Copy() As Einheitensystem
            Return New Einheitensystem(Me.TextKey)
        End Function

    End Class

End Namespace
