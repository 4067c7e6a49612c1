Namespace Galnelio.Typ

    ''' <summary>
    ''' Baureihe der DC-Optimierer (Leistungsoptimierer je Modul), nach der der Wechselrichterfilter
    ''' die Auslegung mit Optimierern wählt. Zwei Werte sind gleich, wenn ihr Textschlüssel gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")> _
    Public Class SolarEdgeDCOptimizertyp
        Inherits Base

        Public Shared P As New SolarEdgeDCOptimizertyp("SolarEdgeDCOptimizertyp_P")
        Public Shared OP As New SolarEdgeDCOptimizertyp("SolarEdgeDCOptimizertyp_OP")
        Public Shared OPA As New SolarEdgeDCOptimizertyp("SolarEdgeDCOptimizertyp_OPA")
        Public Shared P_3TH As New SolarEdgeDCOptimizertyp("SolarEdgeDCOptimizertyp_P_3TH")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        Public Shared Function getItems() As SolarEdgeDCOptimizertyp()
            Return New SolarEdgeDCOptimizertyp() {P, OP, OPA, P_3TH}
        End Function

        Public Function Copy() As SolarEdgeDCOptimizertyp
            Return New SolarEdgeDCOptimizertyp(Me.TextKey)
        End Function

    End Class

End Namespace
